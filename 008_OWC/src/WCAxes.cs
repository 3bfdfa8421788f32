/*
 * Wraps a COM collection of WCAxis objects whose Parent is a WCChart. It has Count, an enumerator,
 * Add, Delete and a default indexer. Add hands the component a WCScaling plus a position and type
 * enum, and returns the WCAxis it creates. Delete and the indexer take a VARIANT index.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
    [ComImport]
    [Guid("788D6E04-2FE9-11D1-9939-00C04FB937E1")]
    [TypeLibType(4160)]
    public interface WCAxes : IEnumerable
    {
        [DispId(1610743808)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743808)]
            get;
        }

        [DispId(1610743809)]
        WCChart Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743809)]
            get;
        }

        /// <summary>
        /// DispId -4 (DISPID_NEWENUM) supplies the enumerator, and the custom marshaler adapts it
        /// to IEnumerator for foreach.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4)]
        IEnumerator GetEnumerator();

        /// <summary>
        /// Scaling goes as an interface pointer, while Pos and Type carry no MarshalAs and cross as
        /// their underlying 32-bit integers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610743811)]
        WCAxis Add([MarshalAs(UnmanagedType.Interface), In] WCScaling Scaling, [In] ChartAxisPositionEnum Pos, [In] ChartAxisTypeEnum Type);

        /// <summary>
        /// The index is a VARIANT, so a number or any other object is passed unchanged; the
        /// component decides what it accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743812)]
        void Delete([MarshalAs(UnmanagedType.Struct), In] object Index);

        /// <summary>
        /// The indexer is declared after Add and Delete to keep the vtable order; moving it would
        /// misroute calls.
        /// </summary>
        [DispId(0)]
        WCAxis this[[MarshalAs(UnmanagedType.Struct), In] object Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0)]
            get;
        }
    }
}
