/*
 * Handler signature taking a sender and an IWebChartEvents_MouseMoveEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_MouseMoveEventHandler(object sender, IWebChartEvents_MouseMoveEvent e);
}
