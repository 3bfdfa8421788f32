/*
 * Drop types for the drop methods: default 0, grid 1, fields 2.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("1FDBF281-A302-11D1-BAE5-00C04FAC6863")]
	public enum DscDropTypeEnum
	{
		dscDefault  = 0, 
		dscGrid     = 1, 
		dscFields   = 2
	}
}
