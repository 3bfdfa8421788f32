/*
 * Field kinds: parameter is -1 and no member has the value 0.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("30B0C622-3073-11D1-86AE-00C04FB6DE33")]
	public enum DscFieldTypeEnum
	{
		dscParameter    = -1, 
		dscOutput       = 1, 
		dscCalculated   = 2, 
		dscGrouping     = 3
	}
}
