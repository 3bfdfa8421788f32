/*
 * Wraps a COM control so Windows Forms can host it. AxCTDCCtl derives from AxHost, keeps a typed
 * reference to the control's ITDCCtl interface once it exists, and passes every property and
 * method straight through to it. Each of these members first checks that reference and throws
 * InvalidActiveXStateException while it is null, so they work only after AxHost has run
 * AttachInterfaces. Events go the other way: CreateSink connects an AxCTDCCtlEventMulticaster to
 * the control's ITDCCtlEvents connection point, the control calls the multicaster, and the
 * multicaster calls back into the owning AxCTDCCtl, which invokes the .NET onreadystatechange
 * handlers. DetachSink undoes that connection.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
namespace AxTDCLib
{
	/// <summary>
	/// DesignTimeVisible lets the designer show the control. The ClsidAttribute holds the same
	/// class ID as the base constructor argument below, and both name the COM class, so changing
	/// one without the other makes them disagree.
	/// </summary>
	[System.ComponentModel.DesignTimeVisibleAttribute(true)]
	[System.Windows.Forms.AxHost.ClsidAttribute("{333c7bc4-460f-11d0-bc04-0080c7055a83}")]
	public class AxCTDCCtl : System.Windows.Forms.AxHost
	{
		/// <summary>
		/// Typed view of the hosted COM object. It stays null until AttachInterfaces succeeds, and
		/// every member below treats null as meaning the control is not available and throws
		/// instead of calling through.
		/// </summary>
		TDCLib.ITDCCtl ocx = null;

		/// <summary>
		/// Receives the control's outgoing calls. It is created in CreateSink and held here, which
		/// keeps it referenced while the connection it serves is active.
		/// </summary>
		AxCTDCCtlEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Handle on the advise made to the control's ITDCCtlEvents connection point; DetachSink
		/// disconnects through it.
		/// </summary>
		System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

		/// <summary>
		/// Passes the class ID as a string. AxHost creates the COM object from it later, not in
		/// this constructor, so ocx is still null when the constructor returns.
		/// </summary>
		public AxCTDCCtl() : base("333c7bc4-460f-11d0-bc04-0080c7055a83")
		{
		}

		/// <summary>
		/// DispId repeats the dispatch ID of the matching ITDCCtl member. Hidden stops the designer
		/// from writing this property into its initialization code, so the value is only read from
		/// and written to the live control at run time.
		/// </summary>
		[DispId(1)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String FieldDelim
		{
			get 
			{
				// The same guard opens every accessor and method in this class. A call made before
				// the COM object is attached, or after AttachInterfaces failed, raises
				// InvalidActiveXStateException naming the member and whether it was a get, a set
				// or a method call.
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FieldDelim", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FieldDelim;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FieldDelim", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The value goes straight to the control with no check or conversion here, so the
				// control alone decides what it accepts.
				ocx.FieldDelim = value;
			}
		}

		[DispId(2)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String RowDelim
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RowDelim", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RowDelim;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RowDelim", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.RowDelim = value;
			}
		}

		[DispId(3)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String TextQualifier
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TextQualifier", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TextQualifier;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TextQualifier", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TextQualifier = value;
			}
		}

		[DispId(4)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String EscapeChar
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EscapeChar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EscapeChar;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EscapeChar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EscapeChar = value;
			}
		}

		[DispId(5)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.Boolean UseHeader
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseHeader", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.UseHeader;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseHeader", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.UseHeader = value;
			}
		}

		/// <summary>
		/// Browsable(false) on this property and the four after it hides them from the property
		/// grid as well as from designer serialization.
		/// </summary>
		[DispId(6)]
		[ System.ComponentModel.BrowsableAttribute( false )] 

		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String SortColumn
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SortColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.SortColumn;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SortColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.SortColumn = value;
			}
		}

		[DispId(7)]
		[ System.ComponentModel.BrowsableAttribute( false )] 
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.Boolean SortAscending
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SortAscending", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.SortAscending;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SortAscending", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.SortAscending = value;
			}
		}

		[DispId(8)]
		[ System.ComponentModel.BrowsableAttribute( false )] 
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String FilterValue
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilterValue", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FilterValue;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilterValue", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FilterValue = value;
			}
		}

		[DispId(9)]
		[ System.ComponentModel.BrowsableAttribute( false )] 
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String FilterCriterion
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilterCriterion", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FilterCriterion;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilterCriterion", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FilterCriterion = value;
			}
		}

		[DispId(10)]
		[ System.ComponentModel.BrowsableAttribute( false )] 
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String FilterColumn
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilterColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FilterColumn;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilterColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FilterColumn = value;
			}
		}

		[DispId(11)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String CharSet
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CharSet", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CharSet;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CharSet", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CharSet = value;
			}
		}

		[DispId(14)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String Language
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Language", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Language;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Language", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Language = value;
			}
		}

		[DispId(20)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.Boolean CaseSensitive
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaseSensitive", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CaseSensitive;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaseSensitive", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CaseSensitive = value;
			}
		}

		[DispId(12)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String DataURL
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataURL", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DataURL;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataURL", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DataURL = value;
			}
		}

		[DispId(16)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.String Filter
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Filter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Filter;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Filter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Filter = value;
			}
		}

		[DispId(17)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 


		public virtual System.String Sort
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Sort", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Sort;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Sort", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Sort = value;
			}
		}

		/// <summary>
		/// The onreadystatechange event passes empty EventArgs, so a handler that needs the current
		/// state has to ask the control, for example through this property.
		/// </summary>
		[DispId(-525)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual int ReadyState
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadyState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReadyState;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadyState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ReadyState = value;
			}
		}

		[DispId(18)]
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public 	virtual System.Boolean AppendData
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AppendData", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AppendData;
			}
			set 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AppendData", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.AppendData = value;
			}
		}

		/// <summary>
		/// Read-only, since there is no setter. The control's value comes back as an untyped object
		/// that callers must cast themselves.
		/// </summary>
		[DispId(19)]
		[ System.ComponentModel.BrowsableAttribute( false )] 
		[ System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )] 

		public virtual System.Object OSP
		{
			get 
			{
				if (ocx == null)
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OSP", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.OSP;
			}
		}

		/// <summary>
		/// Backing delegate for the event below. It holds every subscribed handler and is null
		/// while none is subscribed.
		/// </summary>
		private System.EventHandler onreadystatechangeEvent;
		public event System.EventHandler onreadystatechange
		{
			// Synchronized makes add and remove lock on this instance, so two threads subscribing
			// or unsubscribing at once cannot lose each other's changes to the combined delegate.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add    {  onreadystatechangeEvent += value;    }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove {  onreadystatechangeEvent -= value;    }
		}

		/// <summary>
		/// Returns the control's result unchanged as a plain object; the qualifier string is passed
		/// through without any check.
		/// </summary>
		public virtual System.Object msDataSourceObject(System.String qualifier)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("msDataSourceObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			System.Object temp = ocx.msDataSourceObject(qualifier);
			return temp;
		}

		/// <summary>
		/// pEvent is handed to the control as an untyped object, so what it must implement is
		/// decided on the control's side.
		/// </summary>
		public virtual void addDataSourceListener(System.Object pEvent)
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("addDataSourceListener", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.addDataSourceListener(pEvent);
		}

		/// <summary>
		/// Takes no arguments and returns nothing; whatever Reset changes happens inside the
		/// control, and no property here caches values that would need clearing.
		/// </summary>
		public virtual void Reset()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Reset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Reset();
		}

		/// <summary>
		/// Public pass-through to the control's _OnTimer method. Nothing in this class calls it
		/// itself.
		/// </summary>
		public virtual void _OnTimer()
		{
			if (ocx == null)
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("_OnTimer", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx._OnTimer();
		}

		/// <summary>
		/// AxHost calls this to hook up events. It passes this.ocx, so it depends on
		/// AttachInterfaces having set that field first. If creating the connection throws, the
		/// empty catch discards the exception and no onreadystatechange handler is ever called.
		/// </summary>
		override protected void CreateSink()
		{
			// Create an event multicaster to manage event handler delegate chains.

			try
			{
				// The multicaster must exist before the cookie, because the cookie constructor
				// registers it with the control straight away.
				eventMulticaster = new AxCTDCCtlEventMulticaster(this);
				// Advises the control's ITDCCtlEvents connection point with the multicaster. From
				// here on the control can call onreadystatechange on it.
				cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, eventMulticaster, typeof(TDCLib.ITDCCtlEvents));
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// Ends the advise made in CreateSink so the control stops calling the multicaster. Any
		/// exception from Disconnect is discarded, so teardown goes on either way.
		/// </summary>
		override protected void DetachSink()
		{
			try
			{
				cookie.Disconnect();
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// AxHost calls this once the COM object exists. GetOcx returns the underlying object and
		/// the cast asks it for ITDCCtl. If either step throws, the exception is discarded and ocx
		/// stays null, so every member keeps throwing InvalidActiveXStateException.
		/// </summary>
		override protected void AttachInterfaces()
		{
			try
			{
				ocx = (TDCLib.ITDCCtl)this.GetOcx();
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// Called by AxCTDCCtlEventMulticaster when the control fires its event. Making it internal
		/// keeps it out of the public surface.
		/// </summary>
		internal void RaiseOnonreadystatechange(object sender, System.EventArgs e)
		{
			// With no subscribers the delegate is null, so the notification is dropped instead of
			// causing a NullReferenceException.
			if (onreadystatechangeEvent != null)
				onreadystatechangeEvent(sender, e);
		}

	}

	/// <summary>
	/// ClassInterfaceType.None means COM sees no automatic class interface, only the implemented
	/// ITDCCtlEvents, which is the interface the connection point in CreateSink was opened for.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class AxCTDCCtlEventMulticaster : TDCLib.ITDCCtlEvents
	{
		/// <summary>
		/// Back reference to the host. Every event call from the control is routed through it.
		/// </summary>
		private AxCTDCCtl parent;

		public AxCTDCCtlEventMulticaster(AxCTDCCtl parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Called by the COM control through the connection point. The COM event carries no
		/// parameters, so each call builds a new empty EventArgs and passes the host, not the COM
		/// object, as the sender.
		/// </summary>
		public virtual void onreadystatechange()
		{
			System.EventArgs e = new System.EventArgs();

			parent.RaiseOnonreadystatechange(parent, e);
		}
	}
}
