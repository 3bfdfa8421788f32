/*
 * Handler signature taking a sender and an IWebChartEvents_MouseDownEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_MouseDownEventHandler(object sender, IWebChartEvents_MouseDownEvent e);
}
