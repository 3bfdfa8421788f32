/*
 * Handler signature taking a sender and an IWebCalcEventSink_MouseDownEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_MouseDownEventHandler(object sender, IWebCalcEventSink_MouseDownEvent e);
}
