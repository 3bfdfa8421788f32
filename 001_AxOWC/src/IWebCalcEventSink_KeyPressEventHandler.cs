/*
 * Handler signature taking a sender and an IWebCalcEventSink_KeyPressEvent argument.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public delegate void IWebCalcEventSink_KeyPressEventHandler(object sender, IWebCalcEventSink_KeyPressEvent e);
}
