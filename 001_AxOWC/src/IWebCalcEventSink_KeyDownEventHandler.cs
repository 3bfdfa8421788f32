/*
 * Handler signature taking a sender and an IWebCalcEventSink_KeyDownEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_KeyDownEventHandler(object sender, IWebCalcEventSink_KeyDownEvent e);
}
