/*
 * Handler signature taking a sender and a _DataSourceControlEvent_DataErrorEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_DataErrorEventHandler(object sender, _DataSourceControlEvent_DataErrorEvent e);
}
