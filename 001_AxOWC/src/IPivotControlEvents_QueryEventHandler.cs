/*
 * Handler signature: a sender plus the Query reason-argument object.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IPivotControlEvents_QueryEventHandler(object sender, IPivotControlEvents_QueryEvent e);
}
