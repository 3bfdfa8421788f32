/*
 * Handler signature taking a sender and an IWebCalcEventSink_ChangeEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_ChangeEventHandler(object sender, IWebCalcEventSink_ChangeEvent e);
}
