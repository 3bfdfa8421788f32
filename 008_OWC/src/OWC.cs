/*
 * Declares managed bindings for a COM spreadsheet and chart component, so .NET code can call it
 * through runtime callable wrappers and receive its events. The code holds four interfaces and the
 * event delegate types. IWebCalc and IXRangeEnum carry no InterfaceType attribute, so the runtime
 * treats them as dual, and calls bind through the vtable in declaration order. IWebCalcEventSink
 * and IWebChartEvents are IDispatch-only, so the component reaches their members by DispId through
 * Invoke. Each delegate copies the parameter list of one event method of the same name. The
 * delegates are marked ComVisible(false), so they exist only on the managed side.
 */
namespace OWC
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid names the COM interface that the runtime asks for by QueryInterface. Because the
    /// interface is treated as dual, calls go through vtable slots in the order the members are
    /// declared, so inserting, removing or reordering a member shifts every later slot and sends
    /// calls to the wrong native method. None of the methods are PreserveSig, so a failure HRESULT
    /// comes back as a COMException and a success HRESULT is dropped.
    /// </summary>
    [ComImport, Guid("193F4B98-1CB8-11D1-9923-00C04FB937E1"), TypeLibType((short) 0x1040)]
    public interface IWebCalc
    {
        /// <summary>
        /// The string goes across as a BSTR. The result is a raw IUnknown surfaced as object, so
        /// the caller has to cast it to whatever interface it expects, and that cast runs a
        /// QueryInterface that can fail at runtime.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IUnknown)]
        [DispId(-3900), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        object msDataSourceObject([In, MarshalAs(UnmanagedType.BStr)] string bstr);

        /// <summary>
        /// The argument is marshaled as IDispatch. If a managed object is passed, the runtime hands
        /// the component an IDispatch view of that object rather than a typed interface.
        /// </summary>
        [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddIn([In, MarshalAs(UnmanagedType.IDispatch)] object AddIn);
        /// <summary>
        /// Both ranges go in as COM interface pointers and the result comes back as a Range
        /// wrapper. Any error the component reports surfaces as an exception, not as a null result.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        Range Intersect([In, MarshalAs(UnmanagedType.Interface)] Range Range1, [In, MarshalAs(UnmanagedType.Interface)] Range Range2);
        /// <summary>
        /// Its signature and marshaling match Intersect exactly. Only the DispId and the vtable
        /// slot, one place later, tell the two apart.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        Range Union([In, MarshalAs(UnmanagedType.Interface)] Range Range1, [In, MarshalAs(UnmanagedType.Interface)] Range Range2);
        /// <summary>
        /// BeginUndo, EndUndo and Undo take no arguments and return nothing, so a failure can only
        /// reach the caller as an exception.
        /// </summary>
        [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void BeginUndo();
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EndUndo();
        [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Undo();
        [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Refresh();
        /// <summary>
        /// All three trailing parameters are Optional with a DefaultParameterValue, so a C# caller
        /// can give just File. Delimiters then defaults to the empty string and
        /// ConsecutiveDelimAsOne to false. Only the backslash is escaped in the TextQualifier
        /// literal, so its default reaches the component as that backslash and its digits as
        /// written, not as one converted character.
        /// </summary>
        [DispId(0x60020008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LoadText([In, MarshalAs(UnmanagedType.BStr)] string File, [Optional, DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr)] string Delimiters, [Optional, DefaultParameterValue(false), In] bool ConsecutiveDelimAsOne, [Optional, DefaultParameterValue("\\042"), In, MarshalAs(UnmanagedType.BStr)] string TextQualifier);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
        void UpdatePropertyToolbox();
        /// <summary>
        /// The properties below and get_Range are the members AxSpreadsheet calls, each with the
        /// DispId the wrapper's attributes give. The code does not show their vtable slots, so they
        /// follow the wrapper's order after the methods above.
        /// </summary>
        Range ActiveCell { [DispId(0x6002000A)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Interface-typed getters return a new wrapper over the component's object, and a later
        /// call may return a different wrapper.
        /// </summary>
        Pane ActivePane { [DispId(0x6002000B)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        Worksheet ActiveSheet { [DispId(0x6002000C)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The getter and setter share one DispId, which is how COM pairs a property get with its
        /// put. A bool crosses as the COM boolean the runtime maps to it by default for COM
        /// interfaces.
        /// </summary>
        bool AllowPropertyToolbox { [DispId(0x404)] get; [DispId(0x404)] [param: In] set; }
        Range Cells { [DispId(0x6002000F)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        Range Columns { [DispId(0x60020010)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        bool Dirty { [DispId(0x60020011)] get; [DispId(0x60020011)] [param: In] set; }
        /// <summary>
        /// The DispIds here do not follow from their neighbours. Dirty is 0x60020011, then
        /// DisplayColHeaders is 0x3EC and DisplayGridlines is 0x3EA. Each value has to be copied
        /// from the component, never computed.
        /// </summary>
        bool DisplayColHeaders { [DispId(0x3EC)] get; [DispId(0x3EC)] [param: In] set; }
        bool DisplayGridlines { [DispId(0x3EA)] get; [DispId(0x3EA)] [param: In] set; }
        bool DisplayHorizontalScrollBar { [DispId(0x3ED)] get; [DispId(0x3ED)] [param: In] set; }
        bool DisplayPropertyToolbox { [DispId(0x409)] get; [DispId(0x409)] [param: In] set; }
        bool DisplayRowHeaders { [DispId(0x3EB)] get; [DispId(0x3EB)] [param: In] set; }
        bool DisplayTitleBar { [DispId(0x3EF)] get; [DispId(0x3EF)] [param: In] set; }
        bool DisplayToolbar { [DispId(0x3F0)] get; [DispId(0x3F0)] [param: In] set; }
        bool DisplayVerticalScrollBar { [DispId(0x3EE)] get; [DispId(0x3EE)] [param: In] set; }
        bool AutoFit { [DispId(0x401)] get; [DispId(0x401)] [param: In] set; }
        /// <summary>
        /// UnmanagedType.Struct on an object marshals it as a VARIANT. A caller can pass an int, a
        /// double, a string or null, and the runtime converts it to the matching VARIANT type. The
        /// getter returns whatever VARIANT type the component stores, so read the result with a
        /// type check.
        /// </summary>
        object MaxHeight { [DispId(0x407)] [return: MarshalAs(UnmanagedType.Struct)] get; [DispId(0x407)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        object MaxWidth { [DispId(0x408)] [return: MarshalAs(UnmanagedType.Struct)] get; [DispId(0x408)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        bool EnableAutoCalculate { [DispId(0x3F1)] get; [DispId(0x3F1)] [param: In] set; }
        bool EnableEvents { [DispId(0x3F2)] get; [DispId(0x3F2)] [param: In] set; }
        /// <summary>
        /// The string moves as a BSTR in both directions. A null string is passed as a null BSTR.
        /// </summary>
        string HTMLData { [DispId(0x3F5)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x3F5)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        string HTMLURL { [DispId(0x3F6)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x3F6)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        string CSVData { [DispId(0x402)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x402)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        string CSVURL { [DispId(0x403)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x403)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        string DataType { [DispId(0x3F7)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x3F7)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        bool MoveAfterReturn { [DispId(0x3F8)] get; [DispId(0x3F8)] [param: In] set; }
        /// <summary>
        /// The enum crosses as its underlying integer, so a value the component returns need not
        /// match any declared member.
        /// </summary>
        SheetDirectionEnum MoveAfterReturnDirection { [DispId(0x3F9)] get; [DispId(0x3F9)] [param: In] set; }
        bool RightToLeft { [DispId(0x405)] get; [DispId(0x405)] [param: In] set; }
        /// <summary>
        /// The DispId 0x6002003E jumps well past Columns (0x60020010), so DispIds cannot be guessed
        /// from declaration order.
        /// </summary>
        Range Rows { [DispId(0x6002003E)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        bool ScreenUpdating { [DispId(0x3FD)] get; [DispId(0x3FD)] [param: In] set; }
        Range Selection { [DispId(0x60020041)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        TitleBar TitleBar { [DispId(0x60020042)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        string ViewableRange { [DispId(0x3FE)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x3FE)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Version, CanUndo, MajorVersion and the other getter-only members have no put accessor
        /// here, so assigning them does not compile.
        /// </summary>
        string Version { [DispId(0x60020045)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        bool EnableUndo { [DispId(0x406)] get; [DispId(0x406)] [param: In] set; }
        bool CanUndo { [DispId(0x60020048)] get; }
        /// <summary>
        /// Constants is returned as a VARIANT-backed object with no declared type, so callers need
        /// a cast or late binding to use it.
        /// </summary>
        object Constants { [DispId(0x60020049)] [return: MarshalAs(UnmanagedType.Struct)] get; }
        int MajorVersion { [DispId(0x6002004A)] get; }
        string MinorVersion { [DispId(0x6002004B)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        string BuildNumber { [DispId(0x6002004C)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        string RevisionNumber { [DispId(0x6002004D)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The value is an unsigned 32-bit integer. Values above int.MaxValue stay positive here,
        /// but turn negative if cast to int.
        /// </summary>
        uint InstanceID { [DispId(0x40A)] get; }
        bool AllowAboutDialog { [DispId(0x40B)] get; [DispId(0x40B)] [param: In] set; }
        /// <summary>
        /// Cell2 is optional: the wrapper's one-argument get_Range calls this by reflection with
        /// Missing.Value in its place.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        Range get_Range([In, MarshalAs(UnmanagedType.Struct)] object Cell1, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Cell2);
    }

    /// <summary>
    /// Because this is an IDispatch-only interface, the component calls each member through Invoke
    /// with its DispId. Declaration order does not matter, but each DispId must match the
    /// component's. The 19 DispIds fill 0x5dc through 0x5ee, one each: Command is 0x5dc,
    /// BeforeCommand is 0x5eb and Calculate is 0x5ee.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("15E1F8F0-77EE-11D1-8054-00600893B445"), TypeLibType((short) 0x1000)]
    public interface IWebCalcEventSink
    {
        /// <summary>
        /// Every method here takes one SpreadsheetEventInfo interface pointer and returns void.
        /// PreserveSig keeps the declared signature, so the runtime does not add an
        /// HRESULT-to-exception translation around the call.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5eb)]
        void BeforeCommand([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5ee)]
        void Calculate([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5ed), PreserveSig]
        void CancelEdit([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        /// <summary>
        /// Attribute order differs from member to member. C# ignores that order, so only the DispId
        /// values distinguish the events.
        /// </summary>
        [DispId(0x5dd), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void Change([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [DispId(0x5de), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void Click([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        /// <summary>
        /// Command holds the lowest DispId in the range, 0x5dc, even though it is declared sixth.
        /// </summary>
        [DispId(0x5dc), PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Command([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [DispId(0x5df), PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DblClick([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [DispId(0x5e0), PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EndEdit([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5e1)]
        void KeyDown([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x5e2)]
        void KeyPress([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5e3)]
        void KeyUp([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [DispId(0x5e4), PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MouseDown([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5e5)]
        void MouseOut([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [DispId(0x5e6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void MouseOver([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [DispId(0x5e7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void MouseUp([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x5e8)]
        void SelectionChange([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5e9)]
        void SelectionChanging([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5ea)]
        void StartEdit([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
        /// <summary>
        /// ViewChange (0x5ec) sits between BeforeCommand (0x5eb) and CancelEdit (0x5ed) by DispId.
        /// Its place in the declaration list has no effect on dispatch.
        /// </summary>
        [DispId(0x5ec), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void ViewChange([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);
    }

    /// <summary>
    /// This interface is also IDispatch-only, so events arrive by DispId. Its ten members use
    /// values from 0x13ed to 0x13f7. 0x13f3 is not assigned here, so a new member must not take a
    /// value already listed.
    /// </summary>
    [ComImport, Guid("1A16DFA0-990D-11D1-AB48-00C04FAC684D"), TypeLibType((short) 0x1000), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IWebChartEvents
    {
        /// <summary>
        /// DataSetChange takes no arguments, unlike the mouse and key events. Its delegate at the
        /// end of the file is parameterless to match.
        /// </summary>
        [PreserveSig, DispId(0x13ed), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DataSetChange();
        /// <summary>
        /// The chart events pass a WCChartEventInfo pointer instead of the spreadsheet's
        /// SpreadsheetEventInfo, so the delegate types of the two families cannot be swapped.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13ee)]
        void DblClick([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [DispId(0x13ef), PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Click([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13f0), PreserveSig]
        void KeyDown([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [PreserveSig, DispId(0x13f1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void KeyPress([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [DispId(0x13f2), PreserveSig, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void KeyUp([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x13f4)]
        void MouseDown([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13f5), PreserveSig]
        void MouseMove([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        [PreserveSig, DispId(0x13f6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MouseUp([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);
        /// <summary>
        /// SelectionChange has the highest DispId, 0x13f7, and, like DataSetChange, carries no
        /// event info.
        /// </summary>
        [PreserveSig, DispId(0x13f7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SelectionChange();
    }

    /// <summary>
    /// As with IWebCalc, this interface is treated as dual, so its members bind by vtable slot in
    /// the order shown: Next, Skip, Reset, Clone, SetTraversal, ChangeType, GetElements, then the
    /// two count getters. Failure HRESULTs become exceptions.
    /// </summary>
    [ComImport, Guid("BB314990-3692-11D1-B1CE-00A0C9056619"), TypeLibType((short) 0x1050)]
    public interface IXRangeEnum
    {
        /// <summary>
        /// celt is the number of elements requested and pceltFetched reports how many came back. A
        /// success code other than zero does not throw, so the loop has to read pceltFetched
        /// instead of waiting for an exception.
        /// </summary>
        [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Next([In] uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgvar, out uint pceltFetched);
        /// <summary>
        /// Skip and Reset move the enumerator's position without returning elements. Their only
        /// signal to the caller is an exception on failure.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020001)]
        void Skip([In] uint celt);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)]
        void Reset();
        /// <summary>
        /// The copy is returned through the out parameter as a separate IXRangeEnum wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
        void Clone([MarshalAs(UnmanagedType.Interface)] out IXRangeEnum ppenum);
        /// <summary>
        /// The traversal code passes through as a raw unsigned integer. This code shows no list of
        /// accepted values, so it does no range check on the managed side.
        /// </summary>
        [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetTraversal(uint nTraverseCode);
        /// <summary>
        /// The out and ref parameters both marshal as VARIANTs. vt is a 16-bit unsigned value,
        /// matching the width of a COM VARTYPE.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020005)]
        void ChangeType([MarshalAs(UnmanagedType.Struct)] out object Out, [In, MarshalAs(UnmanagedType.Struct)] ref object In, [In] ushort vt);
        /// <summary>
        /// vtCoerceTo is 16 bits like a VARTYPE, while vtbCoerceFrom is 32 bits. Mixing up their
        /// order compiles only where the values happen to fit, so check argument order against this
        /// declaration. pcFetched reports the number of elements the call returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020006)]
        void GetElements([In] uint celt, [In] uint iStart, [In, MarshalAs(UnmanagedType.Struct)] ref object rvarDest, out uint pcFetched, [In] ushort vtCoerceTo, [In] uint vtbCoerceFrom, [In, MarshalAs(UnmanagedType.Struct)] ref object Fill);

        /// <summary>
        /// The same DispId is placed on both the property and its getter. Both counts are unsigned,
        /// so converting them to int needs a check for values above int.MaxValue.
        /// </summary>
        [DispId(0x60020007)]
        uint RowCount { [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60020008)]
        uint ColCount { [DispId(0x60020008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    }

    /// <summary>
    /// Each spreadsheet delegate matches the IWebCalcEventSink method named in its prefix: one
    /// SpreadsheetEventInfo parameter and a void return. ComVisible(false) keeps these types out of
    /// COM, so they are usable only from managed code.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWebCalcEventSink_CalculateEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_CancelEditEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_ChangeEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_ClickEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_CommandEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_DblClickEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_EndEditEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_KeyDownEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_KeyPressEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_KeyUpEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_MouseDownEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_MouseOutEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_MouseOverEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_MouseUpEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_SelectionChangeEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_SelectionChangingEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_StartEditEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    /// <summary>
    /// BeforeCommand and ViewChange come last here, but the delegates are matched to sink methods
    /// by name and signature, not by position. Together they cover all 19 sink methods.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWebCalcEventSink_BeforeCommandEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    [ComVisible(false)]
    public delegate void IWebCalcEventSink_ViewChangeEventHandler([In, MarshalAs(UnmanagedType.Interface)] SpreadsheetEventInfo EventInfo);

    /// <summary>
    /// One delegate is declared for each of the ten IWebChartEvents methods. Eight take a
    /// WCChartEventInfo, the same as their interface counterparts.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWebChartEvents_ClickEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    /// <summary>
    /// This delegate is parameterless because DataSetChange passes no event info.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWebChartEvents_DataSetChangeEventHandler();

    [ComVisible(false)]
    public delegate void IWebChartEvents_DblClickEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    [ComVisible(false)]
    public delegate void IWebChartEvents_KeyDownEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    [ComVisible(false)]
    public delegate void IWebChartEvents_KeyPressEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    [ComVisible(false)]
    public delegate void IWebChartEvents_KeyUpEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    [ComVisible(false)]
    public delegate void IWebChartEvents_MouseDownEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    [ComVisible(false)]
    public delegate void IWebChartEvents_MouseMoveEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    [ComVisible(false)]
    public delegate void IWebChartEvents_MouseUpEventHandler([In, MarshalAs(UnmanagedType.Interface)] WCChartEventInfo ChartEventInfo);

    /// <summary>
    /// Like DataSetChange, SelectionChange passes nothing, so handlers must query the chart itself
    /// for the new state.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWebChartEvents_SelectionChangeEventHandler();
}
