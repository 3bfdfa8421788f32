/*
 * Locations: system -1, client 0, server 1, so the default value 0 is client.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("E8D2CF53-AA27-11D1-B143-00C04FB6DE33")]
	public enum DscLocationEnum
	{
		dscSystem   = -1, 
		dscClient   = 0, 
		dscServer   = 1
	}
}
