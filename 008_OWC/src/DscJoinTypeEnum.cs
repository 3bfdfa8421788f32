/*
 * Join kinds numbered 1 to 3; 0 is not a named value.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("C8A53C90-77FA-11D1-BAA0-00C04FAC6863")]
	public enum DscJoinTypeEnum
	{
		dscInnerJoin        = 1, 
		dscLeftOuterJoin    = 2, 
		dscRightOuterJoin   = 3
	}
}
