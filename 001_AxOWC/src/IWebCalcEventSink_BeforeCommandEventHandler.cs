/*
 * Handler signature taking a sender and an IWebCalcEventSink_BeforeCommandEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_BeforeCommandEventHandler(object sender, IWebCalcEventSink_BeforeCommandEvent e);
}
