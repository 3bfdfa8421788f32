/*
 * Wraps a COM data page that pairs an ADODB Recordset with navigation and editing calls.
 * MoveFirst, MoveNext, the other record methods, Save, Undo and Requery are forwarded to the
 * native object, which decides their effect on the current record.
 */
namespace OWC {
    using ADODB;
    using System;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("5C2DFEF0-CD9F-11D1-B299-006097C97F9B")]
    [TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable))]
    public interface DataPage {
        [DispId(0x514)]
        GroupLevel GroupLevel { [DispId(0x514)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x515)]
        Recordset Recordset { [DispId(0x515)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Filter is marshalled as a VARIANT, so any value the COM side accepts can be passed.
        /// Turning filtering on or off goes through the separate IsFilterOn flag.
        /// </summary>
        [DispId(0x516)]
        object Filter { [DispId(0x516)] [return: MarshalAs(UnmanagedType.Struct)] get; [DispId(0x516)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(0x517)]
        bool IsFilterOn { [DispId(0x517)] get; [DispId(0x517)] [param: In] set; }
        [DispId(0x518)]
        void MoveFirst();
        [DispId(0x519)]
        void MoveLast();
        [DispId(0x51a)]
        void MoveNext();
        [DispId(0x51b)]
        void MovePrevious();
        [DispId(0x51c)]
        void NewRecord();
        [DispId(0x51d)]
        void DeleteRecord();
        [DispId(0x51e)]
        Section FirstSection { [DispId(0x51e)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x51f)]
        void Save();
        [DispId(0x520)]
        void Undo();
        [DispId(0x521)]
        void Requery();
    }

}
