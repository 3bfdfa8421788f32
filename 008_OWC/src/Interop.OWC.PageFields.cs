/*
 * Declares managed COM interop bindings for several dual interfaces and three enumerations, so
 * .NET code can call the underlying COM objects through their vtables or through IDispatch. Each
 * interface is ComImport with a fixed Guid, so the runtime wraps a native pointer and sends every
 * InternalCall member to the COM object rather than to any managed body. Member order in a
 * ComImport interface fixes the vtable slot each call uses, so members must not be reordered,
 * inserted or removed. The collection interfaces share one pattern: Count, a default indexer
 * taking a VARIANT, and an enumerator bridged from IEnumVARIANT so foreach works.
 */
namespace OWC {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    using System.Reflection;
    using System.Collections;

    /// <summary>
    /// Interior Interface
    /// Guid: 0719d4a0-5bca-11d1-8051-00600893b445
    /// </summary>
    [Guid("0719d4a0-5bca-11d1-8051-00600893b445")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface Interior {
        /// <summary>
        /// Returns the color as a VARIANT. set_Color shares this DispId, so late-bound callers see
        /// one Color property, while early-bound callers use the two methods in this declared
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Color();
        /// <summary>
        /// The color goes across as a VARIANT passed by reference, which is why this is a separate
        /// method rather than a setter of a C# property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        void set_Color([In()]
        [MarshalAs(UnmanagedType.Struct)]
        ref object Color);
        /// <summary>
        /// Parent arrives as a bare IDispatch, so callers must cast it or bind late to reach its
        /// members.
        /// </summary>
        [DispId(1610743810)]
        object Parent { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.IDispatch)]
        get; }
    }

    /// <summary>
    /// LookupRelationships Interface
    /// Guid: 15dd7f41-7bae-11d1-bac0-32b70f000000
    /// </summary>
    [Guid("15dd7f41-7bae-11d1-bac0-32b70f000000")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface LookupRelationships: IEnumerable {
        /// <summary>
        /// Number of items currently in the collection, read from the COM object on each access.
        /// </summary>
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// DispId 0 makes this the default member, so late-bound callers can write collection(i).
        /// Index is marshalled as a VARIANT, so the COM object decides which index values it
        /// accepts.
        /// </summary>
        [DispId(0)]
        PageRelationship this[[In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return : MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Both arguments are marshalled as interface pointers, and the call returns the new
        /// PageRelationship.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return : MarshalAs(UnmanagedType.Interface)]
        PageRelationship Add([In()]
        [MarshalAs(UnmanagedType.Interface)]
        PageRowsource PageRowsource, [In()]
        [MarshalAs(UnmanagedType.Interface)]
        SchemaRelationship SchemaRelationship);
        /// <summary>
        /// Index is a VARIANT, as in the indexer, so it can name the item to remove in whatever
        /// form the indexer accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Delete([In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index);
        // NOTE: Custom marshaler is used for this member.
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return : MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// LookupSchemaRelationships Interface
    /// Guid: 805770e0-4cc5-11d1-b122-00c04fb6de33
    /// </summary>
    [Guid("805770e0-4cc5-11d1-b122-00c04fb6de33")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface LookupSchemaRelationships: IEnumerable {
        /// <summary>
        /// This collection has only Count, an indexer and an enumerator, so managed code cannot add
        /// or delete its items through this interface.
        /// </summary>
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// Default member at DispId 0. Index travels as a VARIANT and yields a SchemaRelationship.
        /// </summary>
        [DispId(0)]
        SchemaRelationship this[[In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return : MarshalAs(UnmanagedType.Interface)]
            get;
        }
        // NOTE: Custom marshaler is used for this member.
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return : MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// MSOWCBrowser Interface
    /// Guid: 119aac80-936e-11d1-a880-00c04fac6830
    /// </summary>
    [Guid("119aac80-936e-11d1-a880-00c04fac6830")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [ComImport()]
    public interface MSOWCBrowser {
        /// <summary>
        /// Both dx and dy are passed as plain 32-bit integers by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        void Resize([In()]
        int dx, [In()]
        int dy);
        /// <summary>
        /// Host is returned as IDispatch and needs late binding or a cast to use.
        /// </summary>
        [DispId(1610743809)]
        object Host { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.IDispatch)]
        get; }
        /// <summary>
        /// Takes a color VARIANT by reference and returns it as a 32-bit unsigned value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        uint ResolveColor([In()]
        [MarshalAs(UnmanagedType.Struct)]
        ref object Color);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        void ShowHelp([In()]
        int iTopic);
        /// <summary>
        /// Returned as a VARIANT, so callers must check its runtime type before use.
        /// </summary>
        [DispId(1610743812)]
        object SystemFonts { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.Struct)]
        get; }
        /// <summary>
        /// Takes any IDispatch object and returns a BSTR describing its type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743813)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string GetObjectType([In()]
        [MarshalAs(UnmanagedType.IDispatch)]
        object pidisp);
        /// <summary>
        /// bool on a COM interface marshals as VARIANT_BOOL by default.
        /// </summary>
        [DispId(1610743814)]
        bool UserMode { [MethodImpl(MethodImplOptions.InternalCall)]
        get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743815)]
        void GiveFocus();
        /// <summary>
        /// Set-only: there is no getter, so reading BrowserTitle from C# does not compile.
        /// </summary>
        [DispId(1610743816)]
        string BrowserTitle { [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        [param : MarshalAs(UnmanagedType.BStr)]
        set; }
        [DispId(1610743817)]
        int HostType { [MethodImpl(MethodImplOptions.InternalCall)]
        get; }
        /// <summary>
        /// Converts the BSTR into a number returned inside a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743818)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object ParseNumber([In()]
        [MarshalAs(UnmanagedType.BStr)]
        string bstr);
        /// <summary>
        /// Takes a VARIANT by reference and returns a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743819)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string DecodeNumber([In()]
        [MarshalAs(UnmanagedType.Struct)]
        ref object Val);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743820)]
        void IgnoreFocus();
    }

    /// <summary>
    /// OWCFont Interface
    /// Guid: 29cb89f0-2de7-11d1-b1ce-00a0c9056619
    /// </summary>
    [Guid("29cb89f0-2de7-11d1-b1ce-00a0c9056619")]
    [DefaultMember("Name")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface OWCFont {
        /// <summary>
        /// The getter yields a VARIANT but set_Bold takes a bool. A C# property needs one type for
        /// both accessors, so the pair stays as two methods sharing DispId 3.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Bold();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void set_Bold([In()]
        bool Bold);
        /// <summary>
        /// Same get/set pattern as Interior.Color, with the setter taking the VARIANT by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Color();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        void set_Color([In()]
        [MarshalAs(UnmanagedType.Struct)]
        ref object Color);
        /// <summary>
        /// Getter returns a VARIANT while set_Italic takes a bool, so both share DispId 4 as
        /// separate methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Italic();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void set_Italic([In()]
        bool Italic);
        /// <summary>
        /// DispId 0 matches DefaultMember("Name"), so the font's default value is its name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Name();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0)]
        void set_Name([In()]
        [MarshalAs(UnmanagedType.BStr)]
        string Name);
        [DispId(1610743816)]
        object Parent { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.IDispatch)]
        get; }
        /// <summary>
        /// Read as a VARIANT but written as an int through set_Size.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Size();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void set_Size([In()]
        int Size);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object get_Underline();
        /// <summary>
        /// The setter is typed as UnderlineStyleEnum, while get_Underline returns an untyped
        /// VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void set_Underline([In()]
        UnderlineStyleEnum UnderlineStyle);
    }

    /// <summary>
    /// PageField Interface
    /// Guid: 62aecbf4-2bc8-11d1-86ab-00c04fb6de33
    /// </summary>
    [Guid("62aecbf4-2bc8-11d1-86ab-00c04fb6de33")]
    [DefaultMember("Name")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface PageField {
        /// <summary>
        /// DispId 0 and DefaultMember make Name the value a late-bound caller gets from the field
        /// object itself.
        /// </summary>
        [DispId(0)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.BStr)]
        get; [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        [param : MarshalAs(UnmanagedType.BStr)]
        set; }
        /// <summary>
        /// Read-only from managed code; there is no setter.
        /// </summary>
        [DispId(1)]
        DscFieldTypeEnum FieldType { [MethodImpl(MethodImplOptions.InternalCall)]
        get; }
        [DispId(4)]
        DscTotalTypeEnum TotalType { [MethodImpl(MethodImplOptions.InternalCall)]
        get; [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        set; }
        [DispId(5)]
        DscGroupOnEnum GroupOn { [MethodImpl(MethodImplOptions.InternalCall)]
        get; [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        set; }
        /// <summary>
        /// Stored as a double, used together with GroupOn.
        /// </summary>
        [DispId(6)]
        double GroupInterval { [MethodImpl(MethodImplOptions.InternalCall)]
        get; [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        set; }
        /// <summary>
        /// Read-only link back to the PageRowsource that owns this field.
        /// </summary>
        [DispId(7)]
        PageRowsource PageRowsource { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.Interface)]
        get; }
        [DispId(8)]
        RecordsetDef RecordsetDef { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.Interface)]
        get; }
        /// <summary>
        /// TypeLibFunc(64) is TypeLibFuncFlags.FHidden, which hides the member in type-library
        /// browsers but leaves it callable. Index is an optional VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [DispId(9)]
        [return : MarshalAs(UnmanagedType.Interface)]
        GroupingDef MoveGrouping([In()]
        [MarshalAs(UnmanagedType.BStr)]
        string GroupingDefDest, [In()]
        [Optional()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index);
        [DispId(10)]
        DscLocationEnum Location { [MethodImpl(MethodImplOptions.InternalCall)]
        get; [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        set; }
        [DispId(11)]
        string Source { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.BStr)]
        get; [MethodImpl(MethodImplOptions.InternalCall)] [param : In()]
        [param : MarshalAs(UnmanagedType.BStr)]
        set; }
        /// <summary>
        /// Typed with ADODB.DataTypeEnum, so this assembly needs the ADODB interop types to
        /// compile.
        /// </summary>
        [DispId(2)]
        ADODB.DataTypeEnum DataType { [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        get; }
        [DispId(3)]
        int Length { [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        get; }
        /// <summary>
        /// Hidden (TypeLibFunc 64) and read-only; returns the SchemaField as an interface pointer.
        /// </summary>
        [DispId(12)]
        SchemaField SchemaField { [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [return : MarshalAs(UnmanagedType.Interface)]
        get; }
        /// <summary>
        /// Hidden method returning a bool marshalled as VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [DispId(13)]
        bool IsBound();
        /// <summary>
        /// Hidden; takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [DispId(14)]
        void Delete();
    }

    /// <summary>
    /// PageFields Interface
    /// Guid: 5313ea0a-4ef8-11d1-b123-00c04fb6de33
    /// </summary>
    [Guid("5313ea0a-4ef8-11d1-b123-00c04fb6de33")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface PageFields: IEnumerable {
        /// <summary>
        /// Declared before Count, and the vtable follows declaration order rather than DispId
        /// order, so this order must stay as written.
        /// </summary>
        [DispId(0)]
        PageField this[[In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return : MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// Index is passed as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Delete([In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index);
        /// <summary>
        /// Only Source is required. FieldType, Name and Index are optional VARIANTs, and an omitted
        /// TotalType is sent as DscTotalTypeEnum.dscNone through DefaultParameterValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return : MarshalAs(UnmanagedType.Interface)]
        PageField Add([In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Source, 
        [In()]
        [Optional()]
        [MarshalAs(UnmanagedType.Struct)]
        object FieldType, 
        [In()]
        [Optional()]
        [MarshalAs(UnmanagedType.Struct)]
        object Name, 
        [In()]
        [Optional()][DefaultParameterValue(DscTotalTypeEnum.dscNone)]
        DscTotalTypeEnum TotalType, 
        [In()]
        [Optional()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index);
        // NOTE: Custom marshaler is used for this member.
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return : MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// PageRelatedField Interface
    /// Guid: 09bd67ef-394f-11d1-86b7-00c04fb6de33
    /// </summary>
    [Guid("09bd67ef-394f-11d1-86b7-00c04fb6de33")]
    [DefaultMember("ManySide")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface PageRelatedField {
        /// <summary>
        /// DispId 0 with DefaultMember("ManySide") makes ManySide the default value of a
        /// related-field pair.
        /// </summary>
        [DispId(0)]
        PageField ManySide { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.Interface)]
        get; }
        /// <summary>
        /// Read-only PageField.
        /// </summary>
        [DispId(1)]
        PageField OneSide { [MethodImpl(MethodImplOptions.InternalCall)] [return : MarshalAs(UnmanagedType.Interface)]
        get; }
    }

    /// <summary>
    /// PageRelatedFields Interface
    /// Guid: 09bd67ee-394f-11d1-86b7-00c04fb6de33
    /// </summary>
    [Guid("09bd67ee-394f-11d1-86b7-00c04fb6de33")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface PageRelatedFields: IEnumerable {
        /// <summary>
        /// Read-only collection: it declares only Count, an indexer and an enumerator.
        /// </summary>
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// Default indexer returning a PageRelatedField. The meaning of Index is left to the COM
        /// object.
        /// </summary>
        [DispId(0)]
        PageRelatedField this[[In()]
        [MarshalAs(UnmanagedType.Struct)]
        object Index] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return : MarshalAs(UnmanagedType.Interface)]
            get;
        }
        // NOTE: Custom marshaler is used for this member.
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return : MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Enumeration mirroring NavButtonEnum constants.
    /// </summary>
    [Guid("c572f330-a199-11d1-a08c-006008197c65")]
    public enum NavButtonEnum {

        /// <summary>
        /// Values are sent to COM as plain integers, so each number must match the component's
        /// constant exactly.
        /// </summary>
        navbtnMoveFirst = 0,

        navbtnMovePrev = 1,

        navbtnMoveNext = 2,

        navbtnMoveLast = 3,

        navbtnNew = 4,

        navbtnDelete = 5,

        navbtnSave = 6,

        navbtnUndo = 7,

        navbtnSortAscending = 8,

        navbtnSortDescending = 9,

        navbtnApplyFilter = 10,

        navbtnToggleFilter = 11,

        navbtnHelp = 12
    }
    
    /// <summary>
    /// Enumeration mirroring LineStyleEnum constants.
    /// </summary>
    [Guid("3bac44bd-6066-11d1-8963-00c04fc33f00")]
    public enum LineStyleEnum {

        /// <summary>
        /// Values run from 0 to 6 and must match the COM constants one for one.
        /// </summary>
        owcLineStyleNone = 0,

        owcLineStyleAutomatic = 1,

        owcLineStyleSolid = 2,

        owcLineStyleDash = 3,

        owcLineStyleDot = 4,

        owcLineStyleDashDot = 5,

        owcLineStyleDashDotDot = 6
    }
    
    /// <summary>
    /// Enumeration mirroring LineWeightEnum constants.
    /// </summary>
    [Guid("c4548889-33be-11d1-beee-006097dbefef")]
    public enum LineWeightEnum {

        /// <summary>
        /// Four values, 0 to 3, passed straight through to COM as integers.
        /// </summary>
        owcLineWeightHairline = 0,

        owcLineWeightThin = 1,

        owcLineWeightMedium = 2,

        owcLineWeightThick = 3
    }
}
