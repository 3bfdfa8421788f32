/*
 * Handler signature taking a sender and an IWebCalcEventSink_CancelEditEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_CancelEditEventHandler(object sender, IWebCalcEventSink_CancelEditEvent e);
}
