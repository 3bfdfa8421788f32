/*
 * Handler signature taking a sender and an IWebChartEvents_KeyUpEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_KeyUpEventHandler(object sender, IWebChartEvents_KeyUpEvent e);
}
