/*
 * Declares managed views of COM interfaces in the OWC namespace so .NET code can call the objects
 * behind WCTrendlines, WCWebChart and Worksheet and receive their event callbacks. Warning 1591
 * (missing XML documentation) is switched off for the whole block and restored at the end. No type
 * here has a managed body: ComImport with the Guid makes the runtime forward every call to the COM
 * object that implements that IID. The three object interfaces carry no InterfaceType, so they
 * default to dual and are called through vtable slots in declaration order. The three event
 * interfaces are IDispatch-only and are dispatched by DispId, and each event method has a
 * ComVisible(false) delegate with the matching name and parameter list.
 */
#pragma warning disable 1591

namespace OWC {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// WCTrendlines Interface
    /// </summary>
    [Guid("5DCE7E3C-3155-11D1-993A-00C04FB937E1")]
    [ComImport()]
    [TypeLibType(((short)(4160)))]
    public interface WCTrendlines {
        
        /// <summary>
        /// TypeLibType 4160 is FDispatchable (4096) plus FDual (64). Because the interface is dual,
        /// calls bind to vtable slots in the order the members are declared here, so reordering or
        /// inserting members sends calls to the wrong native function even when the DispIds are
        /// left unchanged.
        /// </summary>
        [DispId(1610743808)]
        int Count {
            [DispId(1610743808)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DispId 0 makes this indexer the default member, so late-bound callers reach it without
        /// naming it. The COM object decides which Index values are valid, and the trendline comes
        /// back as an interface pointer wrapped for WCTrendline.
        /// </summary>
        [DispId(0)]
        WCTrendline this[[In()] int Index] {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610743810)]
        WCSeries Parent {
            [DispId(1610743810)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The new trendline comes back as a WCTrendline interface pointer, so the caller can
        /// configure it directly without looking it up again through the indexer.
        /// </summary>
        [DispId(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        WCTrendline Add();
        
        /// <summary>
        /// The item is removed by the same int Index that the indexer accepts, and the COM object
        /// applies its own range check.
        /// </summary>
        [DispId(1610743812)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In()] int Index);
    }
        
    
    /// <summary>
    /// WCWebChart Interface
    /// </summary>
    [Guid("204C1F73-1C0C-11D1-9923-00C04FB937E1")]
    [ComImport()]
    [TypeLibType(((short)(4160)))]
    public interface WCWebChart {
        
        /// <summary>
        /// SpecialName with the let_ prefix exposes a by-value property put as a plain method, so
        /// C# code calls let_DataSource(x) rather than assigning a property. TypeLibFunc 4 is the
        /// FBindable flag, and the argument travels as a raw DataSource interface pointer.
        /// </summary>
        [TypeLibFunc(((short)(4)))]
        [DispId(5020)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        void let_DataSource([In()] [MarshalAs(UnmanagedType.Interface)] MSDATASRC.DataSource ppidatasource);
        
        /// <summary>
        /// TypeLibFunc 64 is the FHidden flag, so type browsers do not list this member, yet it
        /// still occupies its vtable slot and must stay in place.
        /// </summary>
        [TypeLibFunc(((short)64))]
        [DispId(5019)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BuildLitChart();
        
        [DispId(5018)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load([In()] [MarshalAs(UnmanagedType.BStr)] string FileName);
        
        [DispId(5012)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        
        /// <summary>
        /// This member is also flagged hidden (64), and its DispId continues the run that
        /// ExportPicture, Refresh's neighbours and the undo calls follow.
        /// </summary>
        [DispId(1610743850)]
        [TypeLibFunc(((short)64))]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowHelp([In()] int iTopic);
        
        /// <summary>
        /// The C# defaults are copied into each caller at compile time. With no arguments the call
        /// passes "chart.gif", "gif", -1 and -1, and changing a default here only takes effect for
        /// callers that are recompiled.
        /// </summary>
        [DispId(1610743851)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportPicture([In()] [MarshalAs(UnmanagedType.BStr)] string FileName = @"chart.gif", [In()] [MarshalAs(UnmanagedType.BStr)] string FilterName = @"gif", [In()] int width = -1, [In()] int height = -1);
        
        [DispId(5014)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh();
        
        [DispId(1610743853)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Select();
        
        [DispId(1610743854)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeginUndo();
        
        [DispId(1610743855)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EndUndo();
        
        [DispId(1610743856)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Undo();
        
        /// <summary>
        /// The return is marshalled as IDispatch into a plain object, so the caller must cast it or
        /// bind late. X and Y are passed through unchanged as two ints.
        /// </summary>
        [DispId(5025)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object RangeFromPoint([In()] int X, [In()] int Y);
    }
    
    
    /// <summary>
    /// Worksheet Interface
    /// </summary>
    [Guid("2D3BEF00-2C50-11D1-B1CE-00A0C9056619")]
    [ComImport()]
    [TypeLibType(((short)(4160)))]
    public interface Worksheet {
        
        /// <summary>
        /// Worksheet is dual like WCTrendlines, so slot order matters. The explicit DispIds such as
        /// 1009, 1012 and 1022 sit among the consecutive run, and read/write properties use one
        /// value for both accessors.
        /// </summary>
        [DispId(1610743808)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Calculate();
        
        /// <summary>
        /// If FileName is omitted the call passes the empty string, and if ExportAction is omitted
        /// it passes ssExportActionOpenInExcel. Both defaults are compiled into the caller.
        /// </summary>
        [DispId(1610743809)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Export([In()] [MarshalAs(UnmanagedType.BStr)] string FileName = @"", [In()] SheetExportActionEnum ExportAction = SheetExportActionEnum.ssExportActionOpenInExcel);
        
        [DispId(1610743810)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Scroll([In()] [MarshalAs(UnmanagedType.Interface)] Range Range);
        
        /// <summary>
        /// The result is marshalled as a VARIANT into object, so its runtime type depends on what
        /// the COM side returns and callers must test it before casting.
        /// </summary>
        [DispId(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Eval([MarshalAs(UnmanagedType.BStr)] string Formula);
        
        [DispId(1610743812)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowAllData();
        
        /// <summary>
        /// Cells, Columns, Rows, UsedRange and VisibleRange are get-only and each returns a Range
        /// interface pointer.
        /// </summary>
        [DispId(1610743813)]
        Range Cells {
            [DispId(1610743813)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610743814)]
        Range Columns {
            [DispId(1610743814)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The getter and setter share DispId 1009. [param: In()] marshals the setter value one way
        /// only.
        /// </summary>
        [DispId(1009)]
        bool EnableAutoCalculate {
            [DispId(1009)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1009)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610743817)]
        bool EnableAutoFilter {
            [DispId(1610743817)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610743817)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// FreezePanes has only a getter, so the flag can be read here but not set.
        /// </summary>
        [DispId(1012)]
        bool FreezePanes {
            [DispId(1012)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610743820)]
        Panes Panes {
            [DispId(1610743820)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Parent is marshalled as IDispatch into object rather than a typed interface, so callers
        /// cast or bind late.
        /// </summary>
        [DispId(1610743821)]
        object Parent {
            [DispId(1610743821)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        [DispId(1610743822)]
        Protection Protection {
            [DispId(1610743822)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// IndexerName("Range") names the property Range for COM and other .NET languages, while C#
        /// uses sheet[cell1] or sheet[cell1, cell2]. Both arguments travel as VARIANTs, and Cell2
        /// is marked Optional so it can be left out.
        /// </summary>
        [IndexerName("Range")]
        [DispId(1610743823)]
        Range this[[In()] [MarshalAs(UnmanagedType.Struct)] object Cell1, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object Cell2] {
            [DispId(1610743823)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610743824)]
        Range Rows {
            [DispId(1610743824)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610743825)]
        Range UsedRange {
            [DispId(1610743825)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The value is read and written as a BSTR under the single DispId 1022.
        /// </summary>
        [DispId(1022)]
        string ViewableRange {
            [DispId(1022)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1022)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610743828)]
        Range VisibleRange {
            [DispId(1610743828)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610743829)]
        AutoFilter AutoFilter {
            [DispId(1610743829)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// AutoFilterMode can be read and written, while FilterMode below is read-only.
        /// </summary>
        [DispId(1610743830)]
        bool AutoFilterMode {
            [DispId(1610743830)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1610743830)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610743832)]
        bool FilterMode {
            [DispId(1610743832)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }

    
    /// <summary>
    /// _DPDataEvt Interface
    /// </summary>
    [Guid("E0856911-2638-11D1-9F60-00600815A652")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(((short)(4112)))]
    public interface _DPDataEvt {
        
        /// <summary>
        /// TypeLibType 4112 is FDispatchable (4096) plus FHidden (16). Because the interface is
        /// IDispatch-only, callbacks arrive through Invoke matched by DispIds 1 to 8, so member
        /// order does not matter but the numbers do. PreserveSig keeps each signature as declared
        /// instead of mapping an HRESULT to an exception.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UserConnect([In()] [MarshalAs(UnmanagedType.BStr)] string bstrUserConnect);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddToPage([In()] [MarshalAs(UnmanagedType.IDispatch)] object pdisp);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ItemSelected([MarshalAs(UnmanagedType.BStr)] string bstrItem);
        
        /// <summary>
        /// The bool arguments of this method and TabMove are passed by value, so a handler cannot
        /// report a changed value back through them.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CanAddToPage(bool CanAddToPage);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void TabMove(bool Direction);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Alert([In()] [MarshalAs(UnmanagedType.BStr)] string Caption, [In()] [MarshalAs(UnmanagedType.BStr)] string Message, [In()] int level);
        
        /// <summary>
        /// ppdisp is an out parameter, so the value the handler assigns is returned to the caller
        /// as an IDispatch pointer.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetSharedConnectionObject([In()] [MarshalAs(UnmanagedType.BStr)] string connstr, [Out()] [MarshalAs(UnmanagedType.IDispatch)] out object ppdisp);
        
        /// <summary>
        /// The handler's answer goes back through the out bool, because the method itself returns
        /// nothing.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PersistPassword(out bool PersistPassword);
    }
    
    
    /// <summary>
    /// Each delegate here repeats the parameter list and marshalling of the _DPDataEvt method it is
    /// named after, so a handler gets exactly the arguments of the callback. ComVisible(false)
    /// keeps these delegates out of what COM sees.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DPDataEvt_UserConnectEventHandler([In()] [MarshalAs(UnmanagedType.BStr)] string bstrUserConnect);
    
    [ComVisible(false)]
    public delegate void _DPDataEvt_AddToPageEventHandler([In()] [MarshalAs(UnmanagedType.IDispatch)] object pdisp);
    
    [ComVisible(false)]
    public delegate void _DPDataEvt_ItemSelectedEventHandler([MarshalAs(UnmanagedType.BStr)] string bstrItem);
    
    [ComVisible(false)]
    public delegate void _DPDataEvt_CanAddToPageEventHandler(bool CanAddToPage);
    
    [ComVisible(false)]
    public delegate void _DPDataEvt_TabMoveEventHandler(bool Direction);
    
    [ComVisible(false)]
    public delegate void _DPDataEvt_AlertEventHandler([In()] [MarshalAs(UnmanagedType.BStr)] string Caption, [In()] [MarshalAs(UnmanagedType.BStr)] string Message, [In()] int level);
    
    /// <summary>
    /// C# requires every handler to assign ppdisp before returning, and null is a legal assignment.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DPDataEvt_GetSharedConnectionObjectEventHandler([In()] [MarshalAs(UnmanagedType.BStr)] string connstr, [Out()] [MarshalAs(UnmanagedType.IDispatch)] out object ppdisp);
    
    /// <summary>
    /// As with the interface method, the handler must set PersistPassword, and that value is the
    /// only result returned to the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DPDataEvt_PersistPasswordEventHandler(out bool PersistPassword);

    
    /// <summary>
    /// _DataSourceControlEvent Interface
    /// </summary>
    [Guid("3F6A3D01-778E-11D1-A075-006008197C65")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(((short)(4096)))]
    public interface _DataSourceControlEvent {
        
        /// <summary>
        /// Every one of the nine callbacks takes one DSCEventInfo interface pointer, and any
        /// details of the event are read from that object. The DispIds run 624 and then 626 to 633,
        /// and dispatch goes by these numbers.
        /// </summary>
        [DispId(624)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Current([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        [DispId(626)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeExpand([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        [DispId(627)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeCollapse([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        /// <summary>
        /// The four Before...Page callbacks share one signature and differ only in DispId, so they
        /// are distinguished by number alone.
        /// </summary>
        [DispId(628)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeFirstPage([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        [DispId(629)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforePreviousPage([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        [DispId(630)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeNextPage([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        [DispId(631)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeLastPage([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        /// <summary>
        /// DataError uses the same DSCEventInfo argument as the others, so error details have to be
        /// read from that object.
        /// </summary>
        [DispId(632)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DataError([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
        
        [DispId(633)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DataPageComplete([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    }
    
    
    /// <summary>
    /// These nine delegates match the _DataSourceControlEvent methods one for one, each taking the
    /// single DSCEventInfo argument.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_CurrentEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_BeforeExpandEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_BeforeCollapseEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_BeforeFirstPageEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_BeforePreviousPageEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_BeforeNextPageEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_BeforeLastPageEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_DataErrorEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);
    
    [ComVisible(false)]
    public delegate void _DataSourceControlEvent_DataPageCompleteEventHandler([In()] [MarshalAs(UnmanagedType.Interface)] DSCEventInfo DSCEventInfo);

    
    /// <summary>
    /// _NavigationEvent Interface
    /// </summary>
    [Guid("4BD09D02-45CC-11D1-B1D1-006097C97F9B")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(((short)(4096)))]
    public interface _NavigationEvent {
        
        /// <summary>
        /// This interface has one callback. Its NavButtonEnum argument is marshalled as the enum's
        /// integer value under DispId 740.
        /// </summary>
        [DispId(740)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ButtonClick([In()] NavButtonEnum NavButton);
    }
    
    
    /// <summary>
    /// The delegate takes the same NavButtonEnum argument, so a single handler can branch on which
    /// button value it receives.
    /// </summary>
    [ComVisible(false)]
    public delegate void _NavigationEvent_ButtonClickEventHandler([In()] NavButtonEnum NavButton);
}
#pragma warning restore 1591
