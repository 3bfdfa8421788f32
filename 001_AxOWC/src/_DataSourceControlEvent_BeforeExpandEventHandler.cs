/*
 * Handler signature taking a sender and a _DataSourceControlEvent_BeforeExpandEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_BeforeExpandEventHandler(object sender, _DataSourceControlEvent_BeforeExpandEvent e);
}
