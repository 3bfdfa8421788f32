/*
 * Handler signature taking a sender and an IWebCalcEventSink_SelectionChangingEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_SelectionChangingEventHandler(object sender, IWebCalcEventSink_SelectionChangingEvent e);
}
