/*
 * Page relationship kinds: sublist 1 and lookup 2; 0 is unnamed.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("5B21F281-7BB3-11D1-BAC0-32B70F000000")]
	public enum DscPageRelTypeEnum
	{
		dscSublist  = 1, 
		dscLookup   = 2
	}
}
