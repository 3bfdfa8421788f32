/*
 * Handler signature taking a sender and an IWebChartEvents_KeyDownEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_KeyDownEventHandler(object sender, IWebChartEvents_KeyDownEvent e);
}
