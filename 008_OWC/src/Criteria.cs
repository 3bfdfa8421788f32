/*
 * Describes a COM collection of criterion strings. Add appends an entry, Count and the default
 * indexer read entries back, and ShowAll and FilterFunction are settable properties on the same
 * object.
 */
namespace OWC {
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("A2BD023A-D428-11D1-8837-0060089BA39A")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface Criteria : IEnumerable {
        [DispId(0x60020000)]
        void Add([In, MarshalAs(UnmanagedType.BStr)] string Criterion);
        [DispId(0x60020001)]
        int Count { [DispId(0x60020001)] get; }
        [DispId(0)]
        object this[[In] int Index] { [DispId(0)] [return: MarshalAs(UnmanagedType.Struct)] get; }
        [DispId(0x60020003)]
        bool ShowAll { [DispId(0x60020003)] get; [DispId(0x60020003)] [param: In] set; }
        [DispId(0x60020005)]
        SheetFilterFunction FilterFunction { [DispId(0x60020005)] get; [DispId(0x60020005)] [param: In] set; }
        /// <summary>
        /// DispId -4 is the standard COM enumeration id. The custom marshaler turns the native
        /// IEnumVARIANT into an IEnumerator, which is what lets foreach walk the collection.
        /// </summary>
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

}
