/*
 * Handler signature taking a sender and an IWebChartEvents_KeyPressEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebChartEvents_KeyPressEventHandler(object sender, IWebChartEvents_KeyPressEvent e);
}
