/*
 * Handler signature taking a sender and a _DataSourceControlEvent_BeforePreviousPageEvent
 * argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_BeforePreviousPageEventHandler(object sender, _DataSourceControlEvent_BeforePreviousPageEvent e);
}
