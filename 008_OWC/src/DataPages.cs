/*
 * Declares a COM collection of DataPage objects read through the default DispId 0 indexer, whose
 * index is marshalled as a VARIANT. _NewEnum under DispId -4 returns the raw enumerator object.
 */
namespace OWC {
    using System;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("250261E0-E49A-11D1-B2C0-006097C97F9B")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface DataPages {
        [DispId(0)]
        DataPage this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(850)]
        int Count { [DispId(850)] get; }
        [DispId(-4)]
        object _NewEnum { [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)] [return: MarshalAs(UnmanagedType.Struct)] get; }
    }
}
