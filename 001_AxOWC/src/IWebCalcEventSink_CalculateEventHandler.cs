/*
 * Handler signature taking a sender and an IWebCalcEventSink_CalculateEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_CalculateEventHandler(object sender, IWebCalcEventSink_CalculateEvent e);
}
