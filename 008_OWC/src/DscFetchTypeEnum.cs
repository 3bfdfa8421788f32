/*
 * Fetch modes for Execute, whose default is dscParameterized (value 2).
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("82888901-E9E9-11D1-BAFB-00C04FAC6863")]
	public enum DscFetchTypeEnum
	{
		dscFull             = 1, 
		dscParameterized    = 2
	}
}
