/*
 * Handler signature taking a sender and an IWebCalcEventSink_StartEditEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_StartEditEventHandler(object sender, IWebCalcEventSink_StartEditEvent e);
}
