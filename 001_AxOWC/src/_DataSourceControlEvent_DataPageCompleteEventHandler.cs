/*
 * Handler signature taking a sender and a _DataSourceControlEvent_DataPageCompleteEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _DataSourceControlEvent_DataPageCompleteEventHandler(object sender, _DataSourceControlEvent_DataPageCompleteEvent e);
}
