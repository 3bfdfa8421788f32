/*
 * Declares managed views of COM pivot-table objects so .NET code can call them through
 * runtime-callable wrappers instead of late binding. Every member is marked InternalCall with no
 * body, so the runtime forwards each call to the COM object. Return values are marshaled as
 * interface pointers, BSTRs or VARIANTs, which lets one call hand back another wrapped object,
 * such as a data object returning members and cells. Callers reach a cell by getting row and
 * column members and passing them to the Cells indexer.
 */
namespace OWC
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Reflection;
    
    
    /// <summary>
    /// TypeLibType 4160 combines the dual and dispatchable flags, so calls can go through the
    /// vtable or IDispatch. With early binding the vtable slot order follows declaration order, so
    /// reordering, inserting or removing members here misroutes calls.
    /// </summary>
    [Guid("C7AA9DF2-48D0-11D1-8B94-444553540000"), TypeLibType(4160), ComImport()]
    public interface PivotData
    {
        [DispId(0x60020000)]
        PivotMembers RowMembers { [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020001)]
        PivotMembers ColumnMembers { [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020002)]
        int RowCount { [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60020003)]
        int ColumnCount { [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60020004)]
        int AggregateCount { [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60020005)]
        int RowFieldCount { [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60020006)]
        int ColumnFieldCount { [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The getter and setter share one DispId, as IDispatch property get and put do; assigning
        /// a member here passes the interface pointer to the COM object.
        /// </summary>
        [DispId(0x60020007)]
        PivotMember Left { [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall)] [param: In(), MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(0x60020009)]
        PivotMember Top { [DispId(0x60020009), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x60020009), MethodImpl(MethodImplOptions.InternalCall)] [param: In(), MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// IndexerName makes this indexer appear to other languages and reflection as Cells. C#
        /// reads it as data[row, column], and both arguments are member interfaces, not integer
        /// positions.
        /// </summary>
        [IndexerName("Cells")]
        [DispId(0x6002000B)]
        PivotCell this[[In(), MarshalAs(UnmanagedType.Interface)] PivotMember Row, [In(), MarshalAs(UnmanagedType.Interface)] PivotMember Column] { [DispId(0x6002000B), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// C# cannot declare a named property that takes an argument, so DetailLeft is written as a
        /// SpecialName get/set pair sharing DispId 0x7d5. Callers invoke get_DetailLeft(column)
        /// directly.
        /// </summary>
        [SpecialName()]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x7d5)]
        int get_DetailLeft([MarshalAs(UnmanagedType.Interface), In()] PivotMember Column);

        /// <summary>
        /// The setter takes the same column argument as the getter, followed by the new integer
        /// value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        [DispId(0x7d5)]
        void set_DetailLeft([MarshalAs(UnmanagedType.Interface), In()] PivotMember Column, [In()] int DetailLeft);

        /// <summary>
        /// Only a getter exists, so the range is read-only. It is built from two cells passed as
        /// interfaces, the top-left and bottom-right corners.
        /// </summary>
        [SpecialName()]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6002000E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PivotRange get_Range([MarshalAs(UnmanagedType.Interface), In()] PivotCell TopLeft, [MarshalAs(UnmanagedType.Interface), In()] PivotCell BottomRight);
    }
    
    /// <summary>
    /// DefaultMember and DispId 0 make Value the default property, so late-bound callers that read
    /// the object without naming a member get Value.
    /// </summary>
    [DefaultMember("Value"), TypeLibType(4160), Guid("F31DC721-773B-11D1-8F07-00600893B533"), ComImport()]
    public interface PivotDetailCell
    {
        /// <summary>
        /// Value is marshaled as a VARIANT, so the object may hold any boxed COM value type or
        /// null.
        /// </summary>
        [DispId(0)]
        object Value { [DispId(0), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; }

        [DispId(0x60020001)]
        string Text { [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60020002)]
        PivotCell Cell { [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020003)]
        PivotField Field { [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020004)]
        int Row { [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// TypeLibFunc 0x40 marks this and the next three getters as hidden, so browsers of the
        /// type library do not list them, but they remain callable.
        /// </summary>
        [DispId(0x60020005)]
        int Left { [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40)] get; }

        [DispId(0x60020006)]
        int Top { [DispId(0x60020006), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60020007)]
        int width { [DispId(0x60020007), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60020008)]
        int height { [DispId(0x60020008), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)] get; }
    }
    
    /// <summary>
    /// Holds only two corner cells and exposes no setters.
    /// </summary>
    [Guid("F31DC720-773B-11D1-8F07-00600893B533"), TypeLibType(4160), ComImport()]
    public interface PivotDetailRange
    {
        [DispId(0x60020000)]
        PivotDetailCell TopLeft { [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020001)]
        PivotDetailCell BottomRight { [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    
    [Guid("E99B9A71-57CB-11D1-8F05-00600893B533"), TypeLibType(4160), ComImport()]
    public interface PivotDataAxis : PivotAxis
    {
        [DispId(0x60020000)]
        PivotFieldSets FieldSets { [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Before is an optional VARIANT that callers may omit, and Remove defaults to true in C#
        /// when left out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020001)]
        void InsertFieldSet([In(), MarshalAs(UnmanagedType.Interface)] PivotFieldSet FieldSet, [MarshalAs(UnmanagedType.Struct), In(), Optional()] object Before, [In()] bool Remove = true);

        /// <summary>
        /// Takes a VARIANT rather than an interface, so the argument is passed to the COM side
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020002)]
        void RemoveFieldSet([MarshalAs(UnmanagedType.Struct), In()] object FieldSet);

        [DispId(0x60020003)]
        PivotLabel Label { [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030000)]
        PivotTotals Totals { [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030001)]
        void InsertTotal([In(), MarshalAs(UnmanagedType.Interface)] PivotTotal Total, [MarshalAs(UnmanagedType.Struct), Optional(), In()] object Before);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030002)]
        void RemoveTotal([MarshalAs(UnmanagedType.Struct), In()] object Total);
    }
    /// <summary>
    /// Members take the implicit values 0 and 1, which must keep matching the integers the COM side
    /// expects, so new members belong at the end.
    /// </summary>
    public enum PivotExportActionEnum
    {
        plExportActionNone,
        plExportActionOpenInExcel,
    }
}
