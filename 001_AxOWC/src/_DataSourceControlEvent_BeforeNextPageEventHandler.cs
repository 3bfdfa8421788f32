/*
 * Handler signature taking a sender and a _DataSourceControlEvent_BeforeNextPageEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_BeforeNextPageEventHandler(object sender, _DataSourceControlEvent_BeforeNextPageEvent e);
}
