/*
 * Wraps a read-only COM collection of SchemaRelationship objects. It offers Count, a default
 * indexer and an enumerator, but unlike the PageRelationship collection it declares no Add or
 * Delete.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
    [ComImport]
    [Guid("805770DE-4CC5-11D1-B122-00C04FB6DE33")]
    [TypeLibType(4160)]
    public interface SublistSchemaRelationships : IEnumerable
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
        /// The default member (DISPID_VALUE) takes a VARIANT index; the component defines the
        /// accepted index kinds and the out-of-range behaviour.
        /// </summary>
        [DispId(0)]
        SchemaRelationship this[[MarshalAs(UnmanagedType.Struct), In] object Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0)]
            get;
        }

        /// <summary>
        /// The marshaler adapts the DISPID_NEWENUM enumerator to IEnumerator for foreach.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4)]
        IEnumerator GetEnumerator();
    }
}
