/*
 * Handler signature taking a sender and an IWebChartEvents_ClickEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_ClickEventHandler(object sender, IWebChartEvents_ClickEvent e);
}
