/*
 * Declares managed views of COM interfaces, a creatable COM class and several enums so that C#
 * code can drive a field list component through runtime callable wrappers. Each interface is
 * marked ComImport, and each interface member and class method is InternalCall, so the runtime
 * forwards every call to the underlying COM object. DispId attributes fix the dispatch identifiers
 * that late-bound callers use. A typical path starts at FieldListClass: AddConnection returns a
 * FieldListConnection, which exposes its FieldList and lists bindable row sources whose kinds are
 * chosen with FieldListObjectTypeEnum flags. Enum members carry the integers passed across the COM
 * boundary, so renumbering them changes what the component receives.
 */
namespace OWC
{
    /// <summary>
    /// Filters is a dual interface, reachable both through its vtable and through IDispatch. The
    /// Guid is the identifier the runtime asks the COM object for when a wrapper is cast to
    /// Filters, so a mismatch makes the cast throw InvalidCastException. Inheriting IEnumerable
    /// lets callers write foreach over the filters; GetEnumerator below supplies the bridge.
    /// </summary>
    [System.Runtime.InteropServices.Guid("A2BD023D-D428-11D1-8837-0060089BA39A")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.ComImport()]
    public interface Filters : System.Collections.IEnumerable
    {
        /// <summary>
        /// The property and its getter carry the same DispId; keep them equal, because late-bound
        /// callers resolve the member by this number and not by its name.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743808)]
        int Count
        {
            [System.Runtime.InteropServices.DispId(1610743808)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// DispId 0 is the standard COM identifier for the default member, so late-bound callers
        /// can index the collection without naming the property. Which Index values are valid is
        /// decided by the component and is not checked on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        OWC.Filter this[[System.Runtime.InteropServices.In()] int Index]
        {
            // The returned interface pointer is wrapped in a runtime callable wrapper typed as
            // Filter.
            [System.Runtime.InteropServices.DispId(0)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// DispId -4 is the standard COM identifier for a collection's enumerator, and FHidden
        /// keeps it out of type browsers. EnumeratorToEnumVariantMarshaler turns the component's
        /// IEnumVARIANT into a managed IEnumerator, which lets foreach over Filters yield each
        /// element as an object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-4)]
        [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalCookie = "", MarshalTypeRef = typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
        System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Filter exposes one read-only member, so a Criteria object can be read through this interface
    /// but never replaced.
    /// </summary>
    [System.Runtime.InteropServices.Guid("A2BD023C-D428-11D1-8837-0060089BA39A")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.ComImport()]
    public interface Filter
    {
        /// <summary>
        /// The getter returns the Criteria as a wrapped COM interface pointer, not as a managed
        /// copy of its data.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743808)]
        OWC.Criteria Criteria
        {
            [System.Runtime.InteropServices.DispId(1610743808)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
    }

    /// <summary>
    /// Unlike Filters, ElementExtensions does not inherit IEnumerable, so foreach cannot be used on
    /// it directly. Callers iterate with Count and the indexer, or they take the raw value from
    /// _NewEnum.
    /// </summary>
    [System.Runtime.InteropServices.Guid("648FA5C0-9D19-11D1-8813-000000000000")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.ComImport()]
    public interface ElementExtensions
    {
        /// <summary>
        /// The index is marshaled as a VARIANT, so the runtime type of the argument decides which
        /// VARIANT type the component receives. DispId 0 makes this the default member for
        /// late-bound callers.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        OWC.ElementExtension this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index]
        {
            [System.Runtime.InteropServices.DispId(0)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Count, Add and Delete use the consecutive DispIds 950, 951 and 952. A late-bound caller
        /// that names a member by its number must keep to these values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(950)]
        int Count
        {
            [System.Runtime.InteropServices.DispId(950)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// _NewEnum is declared as a property that returns a plain VARIANT, with no custom
        /// marshaler. The caller therefore receives the enumerator as an untyped object and must
        /// convert it before enumerating.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-4)]
        object _NewEnum
        {
            [System.Runtime.InteropServices.DispId(-4)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
        }

        /// <summary>
        /// ElementID is sent as a BSTR. FailIfThere is optional with a default of false, so a C#
        /// call that omits it passes false. The new element comes back as a wrapped
        /// ElementExtension interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(951)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        OWC.ElementExtension Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ElementID, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] [System.Runtime.InteropServices.In()] bool FailIfThere);

        /// <summary>
        /// Delete accepts the same VARIANT index form as the indexer, so any argument type the
        /// indexer accepts can also be passed here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(952)]
        void Delete([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
    }

    /// <summary>
    /// The enum is hidden from type browsers, and it is not ComImport, because enums cross the
    /// boundary as plain integers.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.Guid("F8C44050-DDE7-11D1-B718-00C04FC9E20F")]
    public enum FieldListRelationshipTypeEnum
    {
        /// <summary>
        /// flrelNoRel is 0 and every other member is a distinct power of two. If values are OR-ed,
        /// each bit stays separable: flrelOneToMany | flrelUniqueConstraint gives 1 | 16 = 17.
        /// Testing for flrelNoRel with &amp; always yields 0, so compare with == instead.
        /// </summary>
        flrelNoRel = 0,
        flrelOneToMany = 1,
        flrelManyToOne = 2,
        flrelOneToOnePrimaryPrimary = 4,
        flrelOneToOnePrimaryForeign = 8,
        flrelUniqueConstraint = 16,
        flrelUniqueIndex = 32
    }

    /// <summary>
    /// The members act as bit flags for choosing object kinds, for example in the objecttype
    /// argument of GetBindableRowsources.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.Guid("CC9C01C1-A1B8-11D1-9FB7-00600815A652")]
    public enum FieldListObjectTypeEnum
    {
        /// <summary>
        /// Flags can be combined: flTables | flViews gives 1 | 2 = 3 and selects both tables and
        /// views.
        /// </summary>
        flTables = 1,
        flViews = 2,
        flStoredProcedures = 4,
        flCmdText = 8,
        flSchemaDiagrams = 16,
        flOLAPCube = 32,
        /// <summary>
        /// 255 sets all eight low bits. The named flags 1+2+4+8+16+32 add up to 63, so flAll also
        /// sets two bits that have no name here.
        /// </summary>
        flAll = 255
    }

    /// <summary>
    /// The members have no explicit values, so they are numbered 0 to 3 in declaration order.
    /// Inserting or reordering a member would shift the integers sent to the component.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.Guid("B5917F50-09FC-11D2-9FEB-00600815A652")]
    public enum FieldListConnectionTypeEnum
    {
        /// <summary>
        /// fltypeUnknown is 0, which is the default value of any unassigned
        /// FieldListConnectionTypeEnum field.
        /// </summary>
        fltypeUnknown,
        fltypeMD,
        fltypePVT,
        fltypeRel
    }

    /// <summary>
    /// FieldListConnection is a hidden dual interface. Each property pairs a getter and setter that
    /// share one DispId, numbered 1 through 13, 21 and 21 for DefaultProvider. The methods use
    /// DispIds 14 to 20.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.Guid("3DA1B900-9F4B-11D1-9FB7-00600815A652")]
    [System.Runtime.InteropServices.ComImport()]
    public interface FieldListConnection
    {
        /// <summary>
        /// ShowPageView, ShowRelated, ShowTwoWayHighlights and ShowFields are typed as int, not
        /// bool. Any integer is passed through unchanged, and only the component decides which
        /// values it accepts.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        int ShowPageView
        {
            [System.Runtime.InteropServices.DispId(1)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // [param: In] marks the new value as input only, so nothing is copied back to the
            // caller after the set.
            [System.Runtime.InteropServices.DispId(1)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(2)]
        int ShowRelated
        {
            [System.Runtime.InteropServices.DispId(2)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(2)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(3)]
        int ShowTwoWayHighlights
        {
            [System.Runtime.InteropServices.DispId(3)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(3)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(4)]
        int ShowFields
        {
            [System.Runtime.InteropServices.DispId(4)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(4)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// Both string properties here, and the other string members of this interface, are
        /// marshaled as BSTR in both directions. A null managed string becomes a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        string DataViewName
        {
            [System.Runtime.InteropServices.DispId(5)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispId(5)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(6)]
        string PageViewName
        {
            [System.Runtime.InteropServices.DispId(6)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispId(6)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The connection string is sent to the component as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        string ConnectionString
        {
            [System.Runtime.InteropServices.DispId(7)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispId(7)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// bool members without MarshalAs use the COM interop default for interfaces, which is
        /// VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        bool CanChangeConnection
        {
            [System.Runtime.InteropServices.DispId(8)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(8)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(9)]
        bool CanAddToPage
        {
            [System.Runtime.InteropServices.DispId(9)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(9)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// The enum crosses the boundary as its underlying int, so a value outside 0 to 3 is not
        /// rejected on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(10)]
        OWC.FieldListConnectionTypeEnum FieldListConnectionType
        {
            [System.Runtime.InteropServices.DispId(10)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(10)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(11)]
        bool PersistSecurityInfo
        {
            [System.Runtime.InteropServices.DispId(11)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(11)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// Only a getter is declared, so the field list tied to a connection can be read here but
        /// not reassigned. The result is a wrapped FieldList interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(12)]
        OWC.FieldList FieldList
        {
            [System.Runtime.InteropServices.DispId(12)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Connected is read-only; this interface offers no way to set the connection state
        /// directly.
        /// </summary>
        [System.Runtime.InteropServices.DispId(13)]
        bool Connected
        {
            [System.Runtime.InteropServices.DispId(13)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Refresh, Activate, DSLConnect and CheckViewState take no arguments and return nothing. A
        /// failing HRESULT from any of them surfaces in managed code as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(14)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Refresh();

        [System.Runtime.InteropServices.DispId(15)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Activate();

        /// <summary>
        /// The argument is marshaled as IDispatch, so the object passed must be able to expose that
        /// interface. A managed object is handed over through a COM callable wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(16)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetDataSourceControl([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object DataSourceControl);

        /// <summary>
        /// The objecttype argument takes FieldListObjectTypeEnum flags such as flTables | flViews.
        /// The result arrives as whatever the VARIANT holds; if that is a SAFEARRAY, for instance,
        /// it becomes a managed array.
        /// </summary>
        [System.Runtime.InteropServices.DispId(17)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetBindableRowsources([System.Runtime.InteropServices.In()] OWC.FieldListObjectTypeEnum objecttype);

        /// <summary>
        /// RowsourceName is sent as a BSTR, and All is passed as a plain int with no managed
        /// conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispId(18)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetRowsourceInfo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowsourceName, [System.Runtime.InteropServices.In()] int All);

        [System.Runtime.InteropServices.DispId(19)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DSLConnect();

        [System.Runtime.InteropServices.DispId(20)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CheckViewState();

        /// <summary>
        /// DefaultProvider is read and written as a BSTR, like the other string properties of this
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(21)]
        string DefaultProvider
        {
            [System.Runtime.InteropServices.DispId(21)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispId(21)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
    }

    /// <summary>
    /// FieldListClass is a creatable COM class. Because ComImport is combined with the Guid, `new
    /// FieldListClass()` asks COM to create the object registered under that class identifier.
    /// ClassInterfaceType.None means no class interface is produced, so callers reach the members
    /// through IDPDataView, FieldList and _DPDataEvt_Event. ComSourceInterfaces lists the event
    /// source interface names separated by null characters, and this lets managed handlers on
    /// _DPDataEvt_Event be attached as event sinks.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfaces("OWC._DPDataEvt\0\0")]
    [System.Runtime.InteropServices.Guid("4C85388F-1500-11D1-A0DF-00C04FC9E20F")]
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate | System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public class FieldListClass : IDPDataView, FieldList, _DPDataEvt_Event
    {
        /// <summary>
        /// DispId -512 is the standard COM identifier for a control's font. SpecialName with the
        /// let_ prefix marks this as a property-put accessor rather than an ordinary method, and
        /// the font is passed as an IFontDisp interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-512)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public extern virtual void let_Font([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppfont);

        /// <summary>
        /// ConnectInfo is required and sent as a VARIANT. The other four parameters are optional
        /// objects with no default, so C# callers that omit them pass Type.Missing, which reaches
        /// the component as a VARIANT flagged as a missing parameter. The returned
        /// FieldListConnection is the entry point to the connection members above.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public extern virtual OWC.FieldListConnection AddConnection([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ConnectInfo, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ObjectName, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OwnerName, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object objecttype, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ContainerTypes);

        /// <summary>
        /// AddToPage takes no arguments. A failure surfaces only as an exception mapped from the
        /// returned HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual void AddToPage();

        /// <summary>
        /// Item is marshaled as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual void SelectItem([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Item);

        /// <summary>
        /// The result is a raw int whose meaning depends on the Attribute requested for the named
        /// item.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual int GetAttribute([System.Runtime.InteropServices.In()] OWC.DaAttrEnum Attribute, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ItemName);

        /// <summary>
        /// All three parameters are required VARIANTs. A caller with nothing to pass for one of
        /// them must still supply a value, such as Type.Missing, explicitly.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual void SelectInitialItem([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object varObject, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object varOwner, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object varType);
    }

    /// <summary>
    /// These members take the implicit values 0, 1 and 2. They are alternatives rather than bit
    /// flags, and unlike the other enums here this one is not marked hidden.
    /// </summary>
    [System.Runtime.InteropServices.Guid("FAAA4DC0-814E-11D1-B227-006097C97F9B")]
    public enum ExpandBitmapTypeEnum
    {
        ecBitmapPlusMinus,
        ecBitmapUpDownArrow,
        ecBitmapOpenCloseFolder
    }
}
