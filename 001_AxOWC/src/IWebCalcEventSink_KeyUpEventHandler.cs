/*
 * Handler signature taking a sender and an IWebCalcEventSink_KeyUpEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_KeyUpEventHandler(object sender, IWebCalcEventSink_KeyUpEvent e);
}
