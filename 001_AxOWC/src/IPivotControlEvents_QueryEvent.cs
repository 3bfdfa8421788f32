/*
 * Holds the PivotQueryReasonEnum from a Query callback in a public field.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public class IPivotControlEvents_QueryEvent
	{
		public PivotQueryReasonEnum reason;

		public IPivotControlEvents_QueryEvent(PivotQueryReasonEnum reason)
		{
			this.reason = reason;
		}
	}
}
