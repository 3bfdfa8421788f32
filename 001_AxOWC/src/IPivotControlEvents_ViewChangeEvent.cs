/*
 * Holds the PivotViewReasonEnum from a ViewChange callback in a public field for handlers.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public class IPivotControlEvents_ViewChangeEvent
	{
		public PivotViewReasonEnum reason;

		public IPivotControlEvents_ViewChangeEvent(PivotViewReasonEnum reason)
		{
			this.reason = reason;
		}
	}
}
