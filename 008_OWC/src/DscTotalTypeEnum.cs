/*
 * Total functions for a field: 0 means no total, and 1 to 7 run from sum through dscStdev.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("3099C38E-3083-11D1-86AE-00C04FB6DE33")]
	public enum DscTotalTypeEnum
	{
		dscNone     = 0, 
		dscSum      = 1, 
		dscAvg      = 2, 
		dscMin      = 3, 
		dscMax      = 4, 
		dscCount    = 5, 
		dscAny      = 6, 
		dscStdev    = 7
	}
}
