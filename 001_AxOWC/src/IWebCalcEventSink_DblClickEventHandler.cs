/*
 * Handler signature taking a sender and an IWebCalcEventSink_DblClickEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_DblClickEventHandler(object sender, IWebCalcEventSink_DblClickEvent e);
}
