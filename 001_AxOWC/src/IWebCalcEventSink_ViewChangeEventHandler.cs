/*
 * Handler signature taking a sender and an IWebCalcEventSink_ViewChangeEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_ViewChangeEventHandler(object sender, IWebCalcEventSink_ViewChangeEvent e);
}
