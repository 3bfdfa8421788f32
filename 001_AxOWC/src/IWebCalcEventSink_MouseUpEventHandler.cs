/*
 * Handler signature taking a sender and an IWebCalcEventSink_MouseUpEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_MouseUpEventHandler(object sender, IWebCalcEventSink_MouseUpEvent e);
}
