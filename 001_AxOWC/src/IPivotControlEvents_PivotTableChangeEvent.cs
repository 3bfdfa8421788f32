/*
 * Holds the PivotTableReasonEnum from a PivotTableChange callback in a public field for handlers.
 */
using OWC;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	public class IPivotControlEvents_PivotTableChangeEvent
	{
		public PivotTableReasonEnum reason;

		public IPivotControlEvents_PivotTableChangeEvent(PivotTableReasonEnum reason)
		{
			this.reason = reason;
		}
	}
}
