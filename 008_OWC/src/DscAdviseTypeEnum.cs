/*
 * Six advise kinds, numbered 1 to 6, in the same order as the names of the DesignAdviseSink
 * methods.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("242B7280-EE7F-11D1-BAFC-1EAAED000000")]
	public enum DscAdviseTypeEnum
	{
		dscAdd              = 1, 
		dscDelete           = 2, 
		dscMove             = 3, 
		dscLoad             = 4, 
		dscChange           = 5, 
		dscDeleteComplete   = 6
	}
}
