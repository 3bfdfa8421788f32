/*
 * Selects which hyperlink part HyperlinkPart returns, numbered from displayed value (0) to full
 * address (5).
 */
using System;
using System.Runtime.InteropServices;

namespace OWC
{
	[Guid("1FDBF283-A302-11D1-BAE5-00C04FAC6863")]
	public enum DscHyperlinkPartEnum
	{
		dschlDisplayedValue     = 0, 
		dschlDisplayText        = 1, 
		dschlAddress            = 2, 
		dschlSubAddress         = 3, 
		dschlScreenTip          = 4, 
		dschlFullAddress        = 5
	}
}
