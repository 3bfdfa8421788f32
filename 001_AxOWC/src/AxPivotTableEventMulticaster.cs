/*
 * Receives the pivot control's COM event callbacks through IPivotControlEvents and relays each one
 * to the owning AxPivotTable by calling its matching Raise method. Every relay passes the parent,
 * not this multicaster, as sender. Callbacks that carry a reason wrap it in the matching
 * event-argument class, and the rest pass a new EventArgs.
 */
using System;
using OWC;
using System.Runtime.InteropServices;
using System.Drawing.Design;
using Microsoft.Win32;

namespace AxOWC
{
	/// <summary>
	/// ClassInterfaceType.None stops COM from generating a class interface, so COM reaches this
	/// object only through the interfaces it implements.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public class AxPivotTableEventMulticaster : IPivotControlEvents
	{
		private AxPivotTable parent;

		public AxPivotTableEventMulticaster(AxPivotTable parent)
		{
			this.parent = parent;
		}

		public virtual void SelectionChange()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnSelectionChange(parent, e);
		}

		public virtual void ViewChange(PivotViewReasonEnum reason)
		{
			IPivotControlEvents_ViewChangeEvent e = new IPivotControlEvents_ViewChangeEvent(reason);
			parent.RaiseOnViewChange(parent, e);
		}

		public virtual void Click()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnClickEvent(parent, e);
		}

		public virtual void DblClick()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDblClick(parent, e);
		}

		public virtual void Query(PivotQueryReasonEnum reason)
		{
			IPivotControlEvents_QueryEvent e = new IPivotControlEvents_QueryEvent(reason);
			parent.RaiseOnQuery(parent, e);
		}

		public virtual void PivotTableChange(PivotTableReasonEnum reason)
		{
			IPivotControlEvents_PivotTableChangeEvent e = new IPivotControlEvents_PivotTableChangeEvent(reason);
			parent.RaiseOnPivotTableChange(parent, e);
		}

		public virtual void QueryComplete()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnQueryComplete(parent, e);
		}
	}
}
