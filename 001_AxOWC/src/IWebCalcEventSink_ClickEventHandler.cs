/*
 * Handler signature taking a sender and an IWebCalcEventSink_ClickEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_ClickEventHandler(object sender, IWebCalcEventSink_ClickEvent e);
}
