/*
 * Turns callbacks from the spreadsheet control's OWC event sink into typed argument objects and
 * passes them to an AxSpreadsheet. When the control calls a method on
 * AxSpreadsheetEventMulticaster, that method wraps the SpreadsheetEventInfo it received in the
 * matching IWebCalcEventSink_*Event class. It then calls the parent's matching Raise method,
 * passing the parent as sender. The parent reference set in the constructor is the only state, and
 * every callback uses it.
 */
using OWC;
using Microsoft.Win32;

namespace AxOWC
{   
	#region IWebCalcEventSink_*Event class
	/// <summary>
	/// Each class in this region holds one public field, the event info given to its constructor,
	/// and adds no behaviour. The nineteen classes differ only by type, so an argument's type alone
	/// tells which sink callback produced it.
	/// </summary>
	public class IWebCalcEventSink_BeforeCommandEvent 
	{
		/// <summary>
		/// This public field is writable, and no check is made on the value stored in it.
		/// </summary>
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_BeforeCommandEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_CalculateEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_CalculateEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_CancelEditEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_CancelEditEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_ChangeEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_ChangeEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_ClickEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_ClickEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_CommandEvent 
	{ 
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_CommandEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_DblClickEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_DblClickEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_EndEditEvent 
	{ 
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_EndEditEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_KeyDownEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_KeyDownEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_KeyPressEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_KeyPressEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_KeyUpEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_KeyUpEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_MouseDownEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_MouseDownEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_MouseOutEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_MouseOutEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_MouseOverEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_MouseOverEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_MouseUpEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_MouseUpEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_SelectionChangeEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_SelectionChangeEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_SelectionChangingEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_SelectionChangingEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_StartEditEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_StartEditEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	public class IWebCalcEventSink_ViewChangeEvent 
	{
		public OWC.SpreadsheetEventInfo eventInfo;
		public IWebCalcEventSink_ViewChangeEvent(OWC.SpreadsheetEventInfo eventInfo)
		{ 
			this.eventInfo = eventInfo;
		}
	}
	#endregion
	
	#region AxSpreadsheetEventMulticaster class
	/// <summary>
	/// ClassInterfaceType.None stops COM interop from generating a class interface, so COM clients
	/// reach this object only through the IWebCalcEventSink interface it implements. Its method
	/// names and signatures must therefore match that interface's members.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class AxSpreadsheetEventMulticaster : OWC.IWebCalcEventSink 
	{
		/// <summary>
		/// This is the owner that receives every forwarded event and is also passed as the sender.
		/// It is set once in the constructor and never reassigned here.
		/// </summary>
		AxSpreadsheet parent;
		
		/// <summary>
		/// The constructor stores parent without checking it. A null parent makes each later
		/// callback throw NullReferenceException at its Raise call.
		/// </summary>
		public AxSpreadsheetEventMulticaster (AxSpreadsheet parent) 
		{
			this.parent = parent;
		}
		
		
		/// <summary>
		/// Each sink method follows the same two steps: wrap eventInfo in a new argument object,
		/// then call the parent's matching Raise method with parent as sender. Handlers therefore
		/// see the AxSpreadsheet as sender rather than this multicaster. The methods are virtual,
		/// so a subclass can override one to act before or instead of forwarding.
		/// </summary>
		public virtual void BeforeCommand(OWC.SpreadsheetEventInfo eventInfo)
		{
			// A fresh holder is built for each callback, so nothing carries over from one event to
			// the next.
			IWebCalcEventSink_BeforeCommandEvent e = new IWebCalcEventSink_BeforeCommandEvent(eventInfo); 
			parent.RaiseOnBeforeCommand(parent, e);
		}
		public virtual void Calculate(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_CalculateEvent e = new IWebCalcEventSink_CalculateEvent(eventInfo); 
			parent.RaiseOnCalculate(parent, e);
		}
		public virtual void CancelEdit(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_CancelEditEvent e = new IWebCalcEventSink_CancelEditEvent(eventInfo); 
			parent.RaiseOnCancelEdit(parent, e);
		}
		public virtual void Change(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_ChangeEvent e = new IWebCalcEventSink_ChangeEvent(eventInfo); 
			parent.RaiseOnChange(parent, e);
		}
		public virtual void Click(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_ClickEvent e = new IWebCalcEventSink_ClickEvent(eventInfo); 
			// The parent's Raise methods are not named uniformly. Click, KeyDown, KeyPress, KeyUp,
			// MouseDown and MouseUp forward to names ending in Event, while the others omit that
			// suffix, so a new event must use the parent's exact name.
			parent.RaiseOnClickEvent(parent, e);
		}
		public virtual void Command(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_CommandEvent e = new IWebCalcEventSink_CommandEvent(eventInfo); 
			parent.RaiseOnCommand(parent, e);
		}
		public virtual void DblClick(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_DblClickEvent e = new IWebCalcEventSink_DblClickEvent(eventInfo); 
			parent.RaiseOnDblClick(parent, e);
		}
		public virtual void EndEdit(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_EndEditEvent e = new IWebCalcEventSink_EndEditEvent(eventInfo); 
			parent.RaiseOnEndEdit(parent, e);
		}
		public virtual void KeyDown(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_KeyDownEvent e = new IWebCalcEventSink_KeyDownEvent(eventInfo); 
			// The three keyboard callbacks each forward to their own Raise method, so a handler
			// sees only the phase it subscribed to.
			parent.RaiseOnKeyDownEvent(parent, e);
		}
		public virtual void KeyPress(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_KeyPressEvent e = new IWebCalcEventSink_KeyPressEvent(eventInfo); 
			parent.RaiseOnKeyPressEvent(parent, e);
		}
		public virtual void KeyUp(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_KeyUpEvent e = new IWebCalcEventSink_KeyUpEvent(eventInfo); 
			parent.RaiseOnKeyUpEvent(parent, e);
		}
		public virtual void MouseDown(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_MouseDownEvent e = new IWebCalcEventSink_MouseDownEvent(eventInfo); 
			parent.RaiseOnMouseDownEvent(parent, e);
		}
		public virtual void MouseOut(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_MouseOutEvent e = new IWebCalcEventSink_MouseOutEvent(eventInfo); 
			// MouseOut and MouseOver forward to names without the Event suffix, unlike MouseDown
			// and MouseUp.
			parent.RaiseOnMouseOut(parent, e);
		}
		public virtual void MouseOver(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_MouseOverEvent e = new IWebCalcEventSink_MouseOverEvent(eventInfo); 
			parent.RaiseOnMouseOver(parent, e);
		}
		public virtual void MouseUp(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_MouseUpEvent e = new IWebCalcEventSink_MouseUpEvent(eventInfo); 
			parent.RaiseOnMouseUpEvent(parent, e);
		}
		public virtual void SelectionChange(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_SelectionChangeEvent e = new IWebCalcEventSink_SelectionChangeEvent(eventInfo); 
			parent.RaiseOnSelectionChange(parent, e);
		}
		/// <summary>
		/// SelectionChanging and SelectionChange are separate callbacks with separate argument
		/// types, each forwarded to its own Raise method.
		/// </summary>
		public virtual void SelectionChanging(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_SelectionChangingEvent e = new IWebCalcEventSink_SelectionChangingEvent(eventInfo); 
			parent.RaiseOnSelectionChanging(parent, e);
		}
		public virtual void StartEdit(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_StartEditEvent e = new IWebCalcEventSink_StartEditEvent(eventInfo); 
			parent.RaiseOnStartEdit(parent, e);
		}
		/// <summary>
		/// ViewChange is the last sink member. Adding a callback takes a holder class in the region
		/// above, a forwarding method here, and a matching Raise method on AxSpreadsheet.
		/// </summary>
		public virtual void ViewChange(OWC.SpreadsheetEventInfo eventInfo)
		{
			IWebCalcEventSink_ViewChangeEvent e = new IWebCalcEventSink_ViewChangeEvent(eventInfo); 
			parent.RaiseOnViewChange(parent, e);
		}
		
		
	}
	#endregion
	
}
