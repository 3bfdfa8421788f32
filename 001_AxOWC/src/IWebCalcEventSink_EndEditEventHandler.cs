/*
 * Handler signature taking a sender and an IWebCalcEventSink_EndEditEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_EndEditEventHandler(object sender, IWebCalcEventSink_EndEditEvent e);
}
