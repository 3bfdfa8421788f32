/*
 * Wraps a COM spreadsheet control as a Windows Forms AxHost, so it can sit on a form and be driven
 * from .NET code. AxHost creates the control from the class id passed to the base constructor,
 * then calls AttachInterfaces, which stores the control's IWebCalc pointer in ocx. It also calls
 * CreateSink, which connects an AxSpreadsheetEventMulticaster to the IWebCalcEventSink connection
 * point; DetachSink later disconnects it through the saved cookie. Each property and public method
 * first checks that ocx is set, then forwards the call. Each event keeps a private delegate field,
 * filled by synchronized add and remove accessors and fired by an internal RaiseOn method.
 */
namespace AxOWC {
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using OWC;
    using MSDATASRC;
    using ADODB;

    
    /// <summary>
    ///    This class represents the ActiveX control wrapper for the outer object.
    /// </summary>
    [ClsidAttribute("{0002E510-0000-0000-C000-000000000046}")]
    [DesignTimeVisibleAttribute(true)]
    public class AxSpreadsheet : AxHost {
        
        /// <summary>
        /// Interface pointer to the hosted control. It stays null until AttachInterfaces casts the
        /// result of GetOcx into it. Every property and public method below tests it before use, so
        /// touching the wrapper before the control exists throws InvalidActiveXStateException
        /// rather than a NullReferenceException.
        /// </summary>
        private IWebCalc ocx = null;
        
        /// <summary>
        /// Sink object built in CreateSink with a reference back to this wrapper and handed to the
        /// connection point. The field keeps its own reference for the life of the wrapper and is
        /// never cleared, not even by DetachSink.
        /// </summary>
        private AxSpreadsheetEventMulticaster eventMulticaster = null;
        
        /// <summary>
        /// Handle on the connection made in CreateSink, used by DetachSink to call Disconnect. It
        /// stays null if CreateSink has not run yet or threw before the cookie was built.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie = null;

        /// <summary>
        /// Backing delegate for BeforeCommand. In this field and every on...Event field below, null
        /// means nobody is subscribed. The add and remove accessors rebuild the field with
        /// Delegate.Combine and Delegate.Remove, and the matching RaiseOn method invokes it only
        /// when it is non-null.
        /// </summary>
        private IWebCalcEventSink_BeforeCommandEventHandler onBeforeCommandEvent = null;
        
        private IWebCalcEventSink_CalculateEventHandler onCalculateEvent = null;
        
        private IWebCalcEventSink_CancelEditEventHandler onCancelEditEvent = null;
        
        private IWebCalcEventSink_ChangeEventHandler onChangeEvent = null;
        
        /// <summary>
        /// Pairs with the public event ClickEvent. Control, the base of AxHost, already has an
        /// event named Click, and a wrapper event of that name would hide it; the field name
        /// repeats the suffixed event name.
        /// </summary>
        private IWebCalcEventSink_ClickEventHandler onClickEventEvent = null;
        
        private IWebCalcEventSink_CommandEventHandler onCommandEvent = null;
        
        private IWebCalcEventSink_DblClickEventHandler onDblClickEvent = null;
        
        private IWebCalcEventSink_EndEditEventHandler onEndEditEvent = null;
        
        /// <summary>
        /// The key event fields follow the same naming. Control already defines KeyDown, KeyPress
        /// and KeyUp, so the wrapper's events are KeyDownEvent, KeyPressEvent and KeyUpEvent, and
        /// these fields carry the doubled suffix.
        /// </summary>
        private IWebCalcEventSink_KeyDownEventHandler onKeyDownEventEvent = null;
        
        private IWebCalcEventSink_KeyPressEventHandler onKeyPressEventEvent = null;
        
        private IWebCalcEventSink_KeyUpEventHandler onKeyUpEventEvent = null;
        
        /// <summary>
        /// MouseDown and MouseUp also exist on Control, hence the Event suffix here and on
        /// MouseUpEvent. MouseOut and MouseOver have no Control counterpart and keep their plain
        /// names.
        /// </summary>
        private IWebCalcEventSink_MouseDownEventHandler onMouseDownEventEvent = null;
        
        private IWebCalcEventSink_MouseOutEventHandler onMouseOutEvent = null;
        
        private IWebCalcEventSink_MouseOverEventHandler onMouseOverEvent = null;
        
        private IWebCalcEventSink_MouseUpEventHandler onMouseUpEventEvent = null;
        
        private IWebCalcEventSink_SelectionChangeEventHandler onSelectionChangeEvent = null;
        
        private IWebCalcEventSink_SelectionChangingEventHandler onSelectionChangingEvent = null;
        
        private IWebCalcEventSink_StartEditEventHandler onStartEditEvent = null;
        
        private IWebCalcEventSink_ViewChangeEventHandler onViewChangeEvent = null;
        
        /// <summary>
        /// Passes the class id to AxHost, which creates the COM object from it. The string has the
        /// same digits as the ClsidAttribute on the class, without braces, and the two are kept
        /// identical.
        /// </summary>
        public AxSpreadsheet() : 
                base("0002E510-0000-0000-C000-000000000046") {
        }

        /// <summary>
        /// Read-only and hidden from the property grid. DesignerSerializationVisibility.Hidden,
        /// here and on every property below, keeps the designer from writing the value into
        /// generated code. Nothing chosen at design time persists, so values have to be set in code
        /// once the control has been created.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x6002000A))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OWC.Range ActiveCell {
            get {
                if ((ocx == null)) {
                    // The exception records the member name and the access kind: PropertyGet in
                    // getters, PropertySet in setters and MethodInvoke in methods. A caller can
                    // tell from it which call ran before the control was attached.
                    throw new AxHost.InvalidActiveXStateException("ActiveCell", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ActiveCell;
            }
        }
        
        [BrowsableAttribute(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(unchecked((int)0x6002000B))]
        public virtual OWC.Pane ActivePane {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActivePane", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ActivePane;
            }
        }
        
        /// <summary>
        /// Returns whatever object the control reports. The wrapper neither caches nor wraps it, so
        /// each read goes back to the control and can return a different sheet after the user
        /// switches sheets.
        /// </summary>
        [BrowsableAttribute(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(unchecked((int)0x6002000C))]
        public virtual OWC.Worksheet ActiveSheet {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveSheet", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ActiveSheet;
            }
        }

        /// <summary>
        /// Bindable yet not serialized: data binding may target this flag at run time, while the
        /// designer still leaves it out of generated code.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000404))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean AllowPropertyToolbox {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AllowPropertyToolbox", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AllowPropertyToolbox;
            }
            set {
                // Setters repeat the null check with the PropertySet kind. They then pass the
                // value through with no validation, no range check and no change notification from
                // the wrapper.
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AllowPropertyToolbox", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllowPropertyToolbox = value;
            }
        }

        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x6002000F))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OWC.Range Cells {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Cells", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Cells;
            }
        }

        [BrowsableAttribute(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(unchecked((int)0x60020010))]
        public virtual OWC.Range Columns {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Columns", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Columns;
            }
        }
        
        /// <summary>
        /// Readable and writable like the display flags below, but hidden from the property grid
        /// and not marked Bindable. The wrapper keeps no copy of the flag; each get asks the
        /// control.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x60020011))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean Dirty {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Dirty", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Dirty;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Dirty", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Dirty = value;
            }
        }
        
        /// <summary>
        /// All the Display... members below share one shape: a Bindable bool read from and written
        /// to the control, with no local state. Two reads can therefore differ if the control
        /// changes the flag between them.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003EC))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayColHeaders {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayColHeaders", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayColHeaders;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayColHeaders", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayColHeaders = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003EA))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayGridlines {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayGridlines", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayGridlines;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayGridlines", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayGridlines = value;
            }
        }
        
        /// <summary>
        /// Horizontal and vertical scroll bar flags are separate properties. Setting one here has
        /// no effect on the other through this wrapper.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003ED))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayHorizontalScrollBar {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayHorizontalScrollBar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayHorizontalScrollBar;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayHorizontalScrollBar", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayHorizontalScrollBar = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000409))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayPropertyToolbox {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayPropertyToolbox;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayPropertyToolbox = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003EB))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayRowHeaders {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayRowHeaders", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayRowHeaders;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayRowHeaders", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayRowHeaders = value;
            }
        }
        
        /// <summary>
        /// Title bar visibility only. The TitleBar object further below is fetched separately from
        /// the control and is not tied to this flag by the wrapper.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003EF))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayTitleBar {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayTitleBar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayTitleBar;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayTitleBar", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayTitleBar = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F0))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayToolbar {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayToolbar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayToolbar;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayToolbar", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayToolbar = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003EE))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean DisplayVerticalScrollBar {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayVerticalScrollBar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DisplayVerticalScrollBar;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayVerticalScrollBar", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DisplayVerticalScrollBar = value;
            }
        }
        
        /// <summary>
        /// AutoFit, MaxHeight and MaxWidth are forwarded on their own. The wrapper applies no
        /// relation between them and computes no sizes.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000401))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean AutoFit {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AutoFit;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoFit = value;
            }
        }
        
        /// <summary>
        /// Typed as object, so any value, null included, goes to the control as given. Anything the
        /// control rejects surfaces as whatever exception the COM call raises, not as an argument
        /// check here.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000407))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object MaxHeight {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MaxHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MaxHeight;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MaxHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MaxHeight = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000408))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object MaxWidth {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MaxWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MaxWidth;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MaxWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MaxWidth = value;
            }
        }
        
        /// <summary>
        /// Passes the flag straight to the control. No recalculation is requested by the wrapper
        /// when it is switched back on.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F1))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean EnableAutoCalculate {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EnableAutoCalculate", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.EnableAutoCalculate;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EnableAutoCalculate", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.EnableAutoCalculate = value;
            }
        }
        
        /// <summary>
        /// Setting this changes only the control's flag. The delegate fields and the sink
        /// connection held by this wrapper stay exactly as they are.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F2))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean EnableEvents {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EnableEvents", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.EnableEvents;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EnableEvents", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.EnableEvents = value;
            }
        }
        
        /// <summary>
        /// HTMLData is hidden from the property grid while HTMLURL below is Bindable; CSVData and
        /// CSVURL follow the same split. Strings pass through unchanged, with no encoding, trimming
        /// or length handling here.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x000003F5))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String HTMLData {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("HTMLData", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HTMLData;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("HTMLData", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HTMLData = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F6))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String HTMLURL {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("HTMLURL", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HTMLURL;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("HTMLURL", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HTMLURL = value;
            }
        }
        
        /// <summary>
        /// Same pass-through as HTMLData, but for the comma-separated text form. Nothing in the
        /// wrapper parses or checks the string before the control sees it.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x00000402))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String CSVData {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CSVData", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CSVData;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CSVData", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.CSVData = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000403))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String CSVURL {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CSVURL", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CSVURL;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CSVURL", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.CSVURL = value;
            }
        }
        
        /// <summary>
        /// A free-form string handed to the control without checks. An empty or unknown value
        /// reaches the control as is.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F7))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String DataType {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DataType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DataType;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DataType", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DataType = value;
            }
        }
        
        /// <summary>
        /// MoveAfterReturn and MoveAfterReturnDirection are forwarded independently. This wrapper
        /// does not set one when the other changes.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F8))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean MoveAfterReturn {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MoveAfterReturn", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MoveAfterReturn;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MoveAfterReturn", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MoveAfterReturn = value;
            }
        }
        
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003F9))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OWC.SheetDirectionEnum MoveAfterReturnDirection {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MoveAfterReturnDirection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MoveAfterReturnDirection;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MoveAfterReturnDirection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MoveAfterReturnDirection = value;
            }
        }
        
        /// <summary>
        /// Control already declares RightToLeft with its own enum type. This bool property
        /// therefore carries the Ctl prefix, both in its name and in its exception text, while it
        /// reads and writes the control's RightToLeft.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x00000405))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean CtlRightToLeft {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RightToLeft;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RightToLeft = value;
            }
        }

        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x6002003E))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OWC.Range Rows {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Rows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Rows;
            }
        }
        
        /// <summary>
        /// Forwarded as a plain flag. The wrapper does not restore it, so code that turns it off
        /// has to turn it back on itself, including on error paths.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003FD))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean ScreenUpdating {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScreenUpdating", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ScreenUpdating;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScreenUpdating", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ScreenUpdating = value;
            }
        }
        
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x60020041))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OWC.Range Selection {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Selection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Selection;
            }
        }

        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x60020042))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OWC.TitleBar TitleBar {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TitleBar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TitleBar;
            }
        }
        
        /// <summary>
        /// Bindable string forwarded without parsing. The wrapper does not check that it names a
        /// valid range.
        /// </summary>
        [BindableAttribute(BindableSupport.Yes)]
        [DispIdAttribute(unchecked((int)0x000003FE))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String ViewableRange {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ViewableRange", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ViewableRange;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ViewableRange", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ViewableRange = value;
            }
        }
        
        /// <summary>
        /// This property has no BrowsableAttribute, and Browsable defaults to true, so it shows in
        /// the property grid unlike the hidden read-only members. It is still get-only and not
        /// serialized.
        /// </summary>
        [DispIdAttribute(unchecked((int)0x60020045))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String Version {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Version", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Version;
            }
        }

        /// <summary>
        /// Hidden from the grid, while CanUndo below stays visible and read-only. The two are read
        /// from the control separately, and the wrapper does not derive one from the other.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x00000406))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean EnableUndo {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EnableUndo", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.EnableUndo;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EnableUndo", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.EnableUndo = value;
            }
        }

        [DispIdAttribute(unchecked((int)0x60020048))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean CanUndo {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CanUndo", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CanUndo;
            }
        }
        
        /// <summary>
        /// Returned as a bare object. Callers cast or late-bind it themselves, since the wrapper
        /// does not narrow the type.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x60020049))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object Constants {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Constants", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Constants;
            }
        }
        
        /// <summary>
        /// MajorVersion comes back as Int32, while MinorVersion, BuildNumber and RevisionNumber are
        /// strings. The wrapper does not combine or convert them, so any full version text is
        /// assembled by callers.
        /// </summary>
        [DispIdAttribute(unchecked((int)0x6002004A))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Int32 MajorVersion {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MajorVersion", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MajorVersion;
            }
        }
        
        [DispIdAttribute(unchecked((int)0x6002004B))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String MinorVersion {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MinorVersion", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MinorVersion;
            }
        }
        
        [DispIdAttribute(unchecked((int)0x6002004C))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String BuildNumber {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BuildNumber", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BuildNumber;
            }
        }
        
        [DispIdAttribute(unchecked((int)0x6002004D))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.String RevisionNumber {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RevisionNumber", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RevisionNumber;
            }
        }
        
        /// <summary>
        /// Unsigned, as the control reports it. Converting to int can overflow for values above
        /// Int32.MaxValue.
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x0000040A))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual uint InstanceID {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InstanceID", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.InstanceID;
            }
        }
        
        [BrowsableAttribute(false)]
        [DispIdAttribute(unchecked((int)0x0000040B))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Boolean AllowAboutDialog {
            get {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AllowAboutDialog", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AllowAboutDialog;
            }
            set {
                if ((ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AllowAboutDialog", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllowAboutDialog = value;
            }
        }
        
        /// <summary>
        /// Synchronized accessors lock on this instance, so concurrent subscribes and unsubscribes
        /// on one wrapper do not overwrite each other. Combine with a null field yields the new
        /// handler alone, and adding the same handler twice makes it run twice per event.
        /// </summary>
        public event IWebCalcEventSink_BeforeCommandEventHandler BeforeCommand {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onBeforeCommandEvent = ((IWebCalcEventSink_BeforeCommandEventHandler)(System.Delegate.Combine(onBeforeCommandEvent, value)));
            }
            // Delegate.Remove drops the last matching occurrence. It returns the field unchanged
            // when the handler was never added, and sets it back to null when the only handler is
            // removed.
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onBeforeCommandEvent = ((IWebCalcEventSink_BeforeCommandEventHandler)(System.Delegate.Remove(onBeforeCommandEvent, value)));
            }
        }
        
        /// <summary>
        /// Same add and remove pattern as BeforeCommand; only the delegate type and field differ.
        /// </summary>
        public event IWebCalcEventSink_CalculateEventHandler Calculate {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onCalculateEvent = ((IWebCalcEventSink_CalculateEventHandler)(System.Delegate.Combine(onCalculateEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onCalculateEvent = ((IWebCalcEventSink_CalculateEventHandler)(System.Delegate.Remove(onCalculateEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_CancelEditEventHandler CancelEdit {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onCancelEditEvent = ((IWebCalcEventSink_CancelEditEventHandler)(System.Delegate.Combine(onCancelEditEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onCancelEditEvent = ((IWebCalcEventSink_CancelEditEventHandler)(System.Delegate.Remove(onCancelEditEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_ChangeEventHandler Change {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onChangeEvent = ((IWebCalcEventSink_ChangeEventHandler)(System.Delegate.Combine(onChangeEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onChangeEvent = ((IWebCalcEventSink_ChangeEventHandler)(System.Delegate.Remove(onChangeEvent, value)));
            }
        }
        
        /// <summary>
        /// Subscribe here, not to the inherited Click, to receive this control's click events
        /// through RaiseOnClickEvent.
        /// </summary>
        public event IWebCalcEventSink_ClickEventHandler ClickEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onClickEventEvent = ((IWebCalcEventSink_ClickEventHandler)(System.Delegate.Combine(onClickEventEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onClickEventEvent = ((IWebCalcEventSink_ClickEventHandler)(System.Delegate.Remove(onClickEventEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_CommandEventHandler Command {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onCommandEvent = ((IWebCalcEventSink_CommandEventHandler)(System.Delegate.Combine(onCommandEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onCommandEvent = ((IWebCalcEventSink_CommandEventHandler)(System.Delegate.Remove(onCommandEvent, value)));
            }
        }
        
        /// <summary>
        /// Named DblClick rather than DoubleClick, so it stands beside Control's DoubleClick event
        /// instead of replacing it.
        /// </summary>
        public event IWebCalcEventSink_DblClickEventHandler DblClick {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onDblClickEvent = ((IWebCalcEventSink_DblClickEventHandler)(System.Delegate.Combine(onDblClickEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onDblClickEvent = ((IWebCalcEventSink_DblClickEventHandler)(System.Delegate.Remove(onDblClickEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_EndEditEventHandler EndEdit {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onEndEditEvent = ((IWebCalcEventSink_EndEditEventHandler)(System.Delegate.Combine(onEndEditEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onEndEditEvent = ((IWebCalcEventSink_EndEditEventHandler)(System.Delegate.Remove(onEndEditEvent, value)));
            }
        }
        
        /// <summary>
        /// As with ClickEvent, the suffixed name keeps Control's KeyDown reachable. Handlers here
        /// get the control's own event argument type, not KeyEventArgs.
        /// </summary>
        public event IWebCalcEventSink_KeyDownEventHandler KeyDownEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onKeyDownEventEvent = ((IWebCalcEventSink_KeyDownEventHandler)(System.Delegate.Combine(onKeyDownEventEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onKeyDownEventEvent = ((IWebCalcEventSink_KeyDownEventHandler)(System.Delegate.Remove(onKeyDownEventEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_KeyPressEventHandler KeyPressEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onKeyPressEventEvent = ((IWebCalcEventSink_KeyPressEventHandler)(System.Delegate.Combine(onKeyPressEventEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onKeyPressEventEvent = ((IWebCalcEventSink_KeyPressEventHandler)(System.Delegate.Remove(onKeyPressEventEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_KeyUpEventHandler KeyUpEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onKeyUpEventEvent = ((IWebCalcEventSink_KeyUpEventHandler)(System.Delegate.Combine(onKeyUpEventEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onKeyUpEventEvent = ((IWebCalcEventSink_KeyUpEventHandler)(System.Delegate.Remove(onKeyUpEventEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_MouseDownEventHandler MouseDownEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onMouseDownEventEvent = ((IWebCalcEventSink_MouseDownEventHandler)(System.Delegate.Combine(onMouseDownEventEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onMouseDownEventEvent = ((IWebCalcEventSink_MouseDownEventHandler)(System.Delegate.Remove(onMouseDownEventEvent, value)));
            }
        }
        
        /// <summary>
        /// MouseOut and MouseOver below need no suffix, because Control has no members by those
        /// names.
        /// </summary>
        public event IWebCalcEventSink_MouseOutEventHandler MouseOut {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onMouseOutEvent = ((IWebCalcEventSink_MouseOutEventHandler)(System.Delegate.Combine(onMouseOutEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onMouseOutEvent = ((IWebCalcEventSink_MouseOutEventHandler)(System.Delegate.Remove(onMouseOutEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_MouseOverEventHandler MouseOver {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onMouseOverEvent = ((IWebCalcEventSink_MouseOverEventHandler)(System.Delegate.Combine(onMouseOverEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onMouseOverEvent = ((IWebCalcEventSink_MouseOverEventHandler)(System.Delegate.Remove(onMouseOverEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_MouseUpEventHandler MouseUpEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onMouseUpEventEvent = ((IWebCalcEventSink_MouseUpEventHandler)(System.Delegate.Combine(onMouseUpEventEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onMouseUpEventEvent = ((IWebCalcEventSink_MouseUpEventHandler)(System.Delegate.Remove(onMouseUpEventEvent, value)));
            }
        }
        
        /// <summary>
        /// SelectionChange and SelectionChanging below have separate fields and raise methods.
        /// Subscribing to one has no effect on the other.
        /// </summary>
        public event IWebCalcEventSink_SelectionChangeEventHandler SelectionChange {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onSelectionChangeEvent = ((IWebCalcEventSink_SelectionChangeEventHandler)(System.Delegate.Combine(onSelectionChangeEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onSelectionChangeEvent = ((IWebCalcEventSink_SelectionChangeEventHandler)(System.Delegate.Remove(onSelectionChangeEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_SelectionChangingEventHandler SelectionChanging {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onSelectionChangingEvent = ((IWebCalcEventSink_SelectionChangingEventHandler)(System.Delegate.Combine(onSelectionChangingEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onSelectionChangingEvent = ((IWebCalcEventSink_SelectionChangingEventHandler)(System.Delegate.Remove(onSelectionChangingEvent, value)));
            }
        }
        
        public event IWebCalcEventSink_StartEditEventHandler StartEdit {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onStartEditEvent = ((IWebCalcEventSink_StartEditEventHandler)(System.Delegate.Combine(onStartEditEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onStartEditEvent = ((IWebCalcEventSink_StartEditEventHandler)(System.Delegate.Remove(onStartEditEvent, value)));
            }
        }
        
        /// <summary>
        /// Last of the event accessors; it follows the same synchronized Combine and Remove
        /// pattern.
        /// </summary>
        public event IWebCalcEventSink_ViewChangeEventHandler ViewChange {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                onViewChangeEvent = ((IWebCalcEventSink_ViewChangeEventHandler)(System.Delegate.Combine(onViewChangeEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                onViewChangeEvent = ((IWebCalcEventSink_ViewChangeEventHandler)(System.Delegate.Remove(onViewChangeEvent, value)));
            }
        }
        
        /// <summary>
        /// Single-cell form. It calls through reflection so that System.Reflection.Missing.Value
        /// can fill the second cell argument, which COM interop hands to the control as an omitted
        /// optional parameter.
        /// </summary>
        public virtual OWC.Range get_Range(object cell1) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("get_Range", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Example: get_Range("A1") builds the array {"A1", Missing.Value}, so the control
            // receives "A1" and no second cell.
            object[] args = new object[] {
                    cell1,
                    System.Reflection.Missing.Value};
            System.Type targ = typeof(OWC.IWebCalc);
            // GetMethod looks the method up by name on IWebCalc on every call; nothing is cached.
            // If the control throws, MethodInfo.Invoke reports it as a TargetInvocationException
            // with the original as InnerException, unlike the direct call in the two-argument
            // overload.
            System.Reflection.MethodInfo mi = targ.GetMethod("get_Range");
            // The cast throws InvalidCastException only when a non-null result is not a Range. A
            // null result is returned as null.
            OWC.Range ret = ((OWC.Range)(mi.Invoke(ocx, args)));
            return ret;
        }
        
        /// <summary>
        /// Two-cell form, called directly on the interface. Errors from the control arrive
        /// unwrapped here, not inside a TargetInvocationException.
        /// </summary>
        public virtual OWC.Range get_Range(object cell1, object cell2) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("get_Range", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            OWC.Range ret = ocx.get_Range(cell1, cell2);
            return ret;
        }
        
        /// <summary>
        /// Passes the string as given and returns the control's raw result as object. Null or empty
        /// input is not filtered here.
        /// </summary>
        public virtual object msDataSourceObject(System.String bstr) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("msDataSourceObject", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object ret = ocx.msDataSourceObject(bstr);
            return ret;
        }
        
        /// <summary>
        /// The add-in object goes to the control untouched. The wrapper keeps no list of added
        /// objects.
        /// </summary>
        public virtual void AddIn(object addIn) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AddIn", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AddIn(addIn);
        }
        
        /// <summary>
        /// Both ranges are sent as given, with no null check or same-sheet check by the wrapper,
        /// and the control's result comes straight back. Union below works the same way.
        /// </summary>
        public virtual OWC.Range Intersect(OWC.Range range1, OWC.Range range2) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Intersect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            OWC.Range ret = ocx.Intersect(range1, range2);
            return ret;
        }
        
        public virtual OWC.Range Union(OWC.Range range1, OWC.Range range2) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Union", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            OWC.Range ret = ocx.Union(range1, range2);
            return ret;
        }
        
        /// <summary>
        /// The wrapper keeps no count of open BeginUndo calls. Pairing them with EndUndo is left to
        /// callers and the control.
        /// </summary>
        public virtual void BeginUndo() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("BeginUndo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.BeginUndo();
        }
        
        public virtual void EndUndo() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EndUndo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.EndUndo();
        }
        
        /// <summary>
        /// Forwards a single Undo. Callers can read CanUndo first; the wrapper does not check it.
        /// </summary>
        public virtual void Undo() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Undo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Undo();
        }
        
        /// <summary>
        /// Declared virtual without override, so it hides Control.Refresh. A call through a Control
        /// or AxHost reference runs the base method, not this forward to the control.
        /// </summary>
        public virtual void Refresh() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Refresh", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Refresh();
        }
        
        /// <summary>
        /// One-argument convenience form. Like get_Range(cell1), it goes through reflection, and it
        /// fills the remaining three parameters with fixed values.
        /// </summary>
        public virtual void LoadText(System.String file) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("LoadText", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The fixed values are an empty delimiter string, false for consecutiveDelimAsOne, and
            // the qualifier string exactly as written here. Change them only together with callers
            // that rely on this overload.
            object[] args = new object[] {
                    file,
                    "",
                    false,
                    "\\042"};
            System.Type targ = typeof(OWC.IWebCalc);
            // The method is looked up by name on each call. The return value of Invoke is
            // discarded, and control errors surface wrapped in TargetInvocationException.
            System.Reflection.MethodInfo mi = targ.GetMethod("LoadText");
            mi.Invoke(ocx, args);
        }
        
        /// <summary>
        /// Full form with all four arguments, called directly. The file name and delimiter strings
        /// are not checked by the wrapper.
        /// </summary>
        public virtual void LoadText(System.String file, System.String delimiters, System.Boolean consecutiveDelimAsOne, System.String textQualifier) {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("LoadText", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LoadText(file, delimiters, consecutiveDelimAsOne, textQualifier);
        }
        
        /// <summary>
        /// Forwarded with no arguments. It does not consult DisplayPropertyToolbox or
        /// AllowPropertyToolbox first.
        /// </summary>
        public virtual void UpdatePropertyToolbox() {
            if ((ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("UpdatePropertyToolbox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.UpdatePropertyToolbox();
        }
        
        /// <summary>
        ///    Creates the connection point sink.
        /// </summary>
        protected override void CreateSink() {
            // Builds the multicaster first, then connects it to the control's IWebCalcEventSink
            // connection point using ocx, so it relies on AttachInterfaces having set ocx. Any
            // exception is discarded: eventMulticaster may be set while cookie stays null, leaving
            // no connection for DetachSink to undo.
            try {
                eventMulticaster = new AxSpreadsheetEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(OWC.IWebCalcEventSink));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        ///    Detaches the connection point sink.
        /// </summary>
        protected override void DetachSink() {
            // Disconnect is tried even when CreateSink never set cookie. The resulting exception
            // is caught along with any failure from the control, so errors here do not propagate.
            // Neither cookie nor eventMulticaster is reset afterwards.
            try {
                cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        ///    Called when the control needs to attach its event handlers and interfaces.
        /// </summary>
        protected override void AttachInterfaces() {
            // GetOcx returns the underlying COM object, and the cast fails if that object does not
            // implement IWebCalc. The discarded exception leaves ocx null, and every property and
            // public method then throws InvalidActiveXStateException.
            try {
                ocx = ((OWC.IWebCalc)(GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly can fire the public event. Subscribers run
        /// synchronously in subscription order on the calling thread, with sender and e passed
        /// through unchanged. An exception from one handler skips the rest and propagates to the
        /// caller.
        /// </summary>
        internal void RaiseOnBeforeCommand(object sender, IWebCalcEventSink_BeforeCommandEvent e) {
            // The null test means an event with no subscribers is simply dropped. Every RaiseOn
            // method below makes the same check.
            if ((onBeforeCommandEvent != null)) {
                onBeforeCommandEvent(sender, e);
            }
        }
        
        internal void RaiseOnCalculate(object sender, IWebCalcEventSink_CalculateEvent e) {
            if ((onCalculateEvent != null)) {
                onCalculateEvent(sender, e);
            }
        }
        
        internal void RaiseOnCancelEdit(object sender, IWebCalcEventSink_CancelEditEvent e) {
            if ((onCancelEditEvent != null)) {
                onCancelEditEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Receives the event argument object as is; whatever data it carries is read by the
        /// handlers, not by the wrapper.
        /// </summary>
        internal void RaiseOnChange(object sender, IWebCalcEventSink_ChangeEvent e) {
            if ((onChangeEvent != null)) {
                onChangeEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Fires the public ClickEvent, not the Click event inherited from Control.
        /// </summary>
        internal void RaiseOnClickEvent(object sender, IWebCalcEventSink_ClickEvent e) {
            if ((onClickEventEvent != null)) {
                onClickEventEvent(sender, e);
            }
        }
        
        internal void RaiseOnCommand(object sender, IWebCalcEventSink_CommandEvent e) {
            if ((onCommandEvent != null)) {
                onCommandEvent(sender, e);
            }
        }
        
        internal void RaiseOnDblClick(object sender, IWebCalcEventSink_DblClickEvent e) {
            if ((onDblClickEvent != null)) {
                onDblClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnEndEdit(object sender, IWebCalcEventSink_EndEditEvent e) {
            if ((onEndEditEvent != null)) {
                onEndEditEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Raises KeyDownEvent only. Control's own KeyDown handlers are not called from here.
        /// </summary>
        internal void RaiseOnKeyDownEvent(object sender, IWebCalcEventSink_KeyDownEvent e) {
            if ((onKeyDownEventEvent != null)) {
                onKeyDownEventEvent(sender, e);
            }
        }
        
        internal void RaiseOnKeyPressEvent(object sender, IWebCalcEventSink_KeyPressEvent e) {
            if ((onKeyPressEventEvent != null)) {
                onKeyPressEventEvent(sender, e);
            }
        }
        
        internal void RaiseOnKeyUpEvent(object sender, IWebCalcEventSink_KeyUpEvent e) {
            if ((onKeyUpEventEvent != null)) {
                onKeyUpEventEvent(sender, e);
            }
        }
        
        internal void RaiseOnMouseDownEvent(object sender, IWebCalcEventSink_MouseDownEvent e) {
            if ((onMouseDownEventEvent != null)) {
                onMouseDownEventEvent(sender, e);
            }
        }
        
        /// <summary>
        /// MouseOut and MouseOver are raised by separate methods, so a handler for one never sees
        /// the other's arguments.
        /// </summary>
        internal void RaiseOnMouseOut(object sender, IWebCalcEventSink_MouseOutEvent e) {
            if ((onMouseOutEvent != null)) {
                onMouseOutEvent(sender, e);
            }
        }
        
        internal void RaiseOnMouseOver(object sender, IWebCalcEventSink_MouseOverEvent e) {
            if ((onMouseOverEvent != null)) {
                onMouseOverEvent(sender, e);
            }
        }
        
        internal void RaiseOnMouseUpEvent(object sender, IWebCalcEventSink_MouseUpEvent e) {
            if ((onMouseUpEventEvent != null)) {
                onMouseUpEventEvent(sender, e);
            }
        }
        
        internal void RaiseOnSelectionChange(object sender, IWebCalcEventSink_SelectionChangeEvent e) {
            if ((onSelectionChangeEvent != null)) {
                onSelectionChangeEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Fires SelectionChanging, a separate delegate from SelectionChange above. A handler added
        /// to one event is never called by the other's raise method.
        /// </summary>
        internal void RaiseOnSelectionChanging(object sender, IWebCalcEventSink_SelectionChangingEvent e) {
            if ((onSelectionChangingEvent != null)) {
                onSelectionChangingEvent(sender, e);
            }
        }
        
        internal void RaiseOnStartEdit(object sender, IWebCalcEventSink_StartEditEvent e) {
            if ((onStartEditEvent != null)) {
                onStartEditEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Last raise method; like the others, it does nothing when no handler is subscribed.
        /// </summary>
        internal void RaiseOnViewChange(object sender, IWebCalcEventSink_ViewChangeEvent e) {
            if ((onViewChangeEvent != null)) {
                onViewChangeEvent(sender, e);
            }
        }
    }
}
