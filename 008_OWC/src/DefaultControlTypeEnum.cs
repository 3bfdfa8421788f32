/*
 * Two default control kinds: text box is 0 and bound HTML is 1.
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("6BD02611-26A7-11D2-B31D-006097C97F9B")]
	public enum DefaultControlTypeEnum
	{
		ctlTypeTextBox      = 0, 
		ctlTypeBoundHTML    = 1
	}
}
