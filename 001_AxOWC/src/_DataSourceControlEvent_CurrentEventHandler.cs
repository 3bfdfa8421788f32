/*
 * Handler signature taking a sender and a _DataSourceControlEvent_CurrentEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_CurrentEventHandler(object sender, _DataSourceControlEvent_CurrentEvent e);
}
