/*
 * Handler signature taking a sender and a _DataSourceControlEvent_BeforeFirstPageEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_BeforeFirstPageEventHandler(object sender, _DataSourceControlEvent_BeforeFirstPageEvent e);
}
