/*
 * Handler signature taking a sender and a _DataSourceControlEvent_BeforeLastPageEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_BeforeLastPageEventHandler(object sender, _DataSourceControlEvent_BeforeLastPageEvent e);
}
