/*
 * Wraps a COM collection of PageRelationship objects that exposes Count, a default indexer, Add,
 * Delete and an enumerator, so it works with foreach. Add passes a PageRowsource and a
 * SchemaRelationship to the component and returns the PageRelationship it hands back. Delete takes
 * the same kind of index as the indexer.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
    [ComImport]
    [Guid("771A7478-5484-11D1-B128-00C04FB6DE33")]
    [TypeLibType(4160)]
    public interface SublistRelationships : IEnumerable
    {
        [DispId(1)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1)]
            get;
        }

        /// <summary>
        /// DispId 0 is DISPID_VALUE, the default member. Index is marshaled as a VARIANT (Struct),
        /// so any object type crosses over, and the component decides which index kinds it accepts
        /// and what happens out of range.
        /// </summary>
        [DispId(0)]
        PageRelationship this[[MarshalAs(UnmanagedType.Struct), In] object Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(2)]
        PageRelationship Add([MarshalAs(UnmanagedType.Interface), In] PageRowsource PageRowsource, [MarshalAs(UnmanagedType.Interface), In] SchemaRelationship SchemaRelationship);

        /// <summary>
        /// The index is passed as a VARIANT, exactly as it is for the indexer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Delete([MarshalAs(UnmanagedType.Struct), In] object Index);

        /// <summary>
        /// DispId -4 is DISPID_NEWENUM. The custom marshaler wraps the component's IEnumVARIANT as
        /// an IEnumerator, which is what lets IEnumerable and foreach work here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4)]
        IEnumerator GetEnumerator();
    }
}
