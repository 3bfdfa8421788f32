/*
 * Handler signature taking a sender and an IWebChartEvents_DblClickEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_DblClickEventHandler(object sender, IWebChartEvents_DblClickEvent e);
}
