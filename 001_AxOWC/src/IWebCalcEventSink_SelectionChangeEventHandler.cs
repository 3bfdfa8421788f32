/*
 * Handler signature taking a sender and an IWebCalcEventSink_SelectionChangeEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_SelectionChangeEventHandler(object sender, IWebCalcEventSink_SelectionChangeEvent e);
}
