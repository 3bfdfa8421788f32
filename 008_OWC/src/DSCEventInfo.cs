/*
 * Declares a COM dual interface that bundles the data page, section and ADODB Error tied to an
 * event. It also carries a ReturnValue whose setter writes back to the native object.
 */
namespace OWC {
    using ADODB;
    using System;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("B2954C61-2BC0-11D2-B321-006097C97F9B")]
    [TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable))]
    public interface DSCEventInfo {
        [DispId(0x60020000)]
        DataPage DataPage { [DispId(0x60020000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020001)]
        Section Section { [DispId(0x60020001)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020002)]
        Error Error { [DispId(0x60020002)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020003)]
        bool ReturnValue { [DispId(0x60020003)] get; [DispId(0x60020003)] [param: In] set; }
    }
}
