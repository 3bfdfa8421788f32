/*
 * Handler signature taking a sender and a _DataSourceControlEvent_BeforeCollapseEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_BeforeCollapseEventHandler(object sender, _DataSourceControlEvent_BeforeCollapseEvent e);
}
