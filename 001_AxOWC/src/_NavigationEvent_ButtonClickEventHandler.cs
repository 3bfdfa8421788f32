/*
 * Handler signature taking a sender and a _NavigationEvent_ButtonClickEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void _NavigationEvent_ButtonClickEventHandler(object sender, _NavigationEvent_ButtonClickEvent e);
}
