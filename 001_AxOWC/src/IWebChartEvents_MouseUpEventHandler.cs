/*
 * Handler signature taking a sender and an IWebChartEvents_MouseUpEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_MouseUpEventHandler(object sender, IWebChartEvents_MouseUpEvent e);
}
