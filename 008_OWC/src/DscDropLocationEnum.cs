/*
 * Drop positions relative to a target: above 1, within 2, below 3.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("1FDBF282-A302-11D1-BAE5-00C04FAC6863")]
	public enum DscDropLocationEnum
	{
		dscAbove    = 1, 
		dscWithin   = 2, 
		dscBelow    = 3
	}
}
