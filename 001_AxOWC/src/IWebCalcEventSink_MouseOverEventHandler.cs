/*
 * Handler signature taking a sender and an IWebCalcEventSink_MouseOverEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_MouseOverEventHandler(object sender, IWebCalcEventSink_MouseOverEvent e);
}
