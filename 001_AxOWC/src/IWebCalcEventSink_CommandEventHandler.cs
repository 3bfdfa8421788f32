/*
 * Handler signature taking a sender and an IWebCalcEventSink_CommandEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_CommandEventHandler(object sender, IWebCalcEventSink_CommandEvent e);
}
