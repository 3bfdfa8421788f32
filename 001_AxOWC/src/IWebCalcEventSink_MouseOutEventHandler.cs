/*
 * Handler signature taking a sender and an IWebCalcEventSink_MouseOutEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_MouseOutEventHandler(object sender, IWebCalcEventSink_MouseOutEvent e);
}
