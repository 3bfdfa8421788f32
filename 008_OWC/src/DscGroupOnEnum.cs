/*
 * Grouping modes: -1 turns grouping off, 0 groups by each value, and 1 to 9 group by prefix, date
 * and time units, or interval.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("5313EA09-4EF8-11D1-B123-00C04FB6DE33")]
	public enum DscGroupOnEnum
	{
		dscNoGrouping       = -1, 
		dscEachValue        = 0, 
		dscPrefix           = 1, 
		dscYear             = 2, 
		dscQuarter          = 3, 
		dscMonth            = 4, 
		dscWeek             = 5, 
		dscDay              = 6, 
		dscHour             = 7, 
		dscMinute           = 8, 
		dscInterval         = 9
	}
}
