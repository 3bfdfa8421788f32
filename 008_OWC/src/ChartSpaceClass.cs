/*
 * Exposes a COM chart control to managed code: the runtime creates the native object from the GUID
 * on ChartSpaceClass, forwards each extern call to it, and raises the control's events through the
 * IWebChartEvents source interface. No member has a managed body, so all behaviour, checks and
 * errors come from the COM object.
 */
namespace OWC {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("0002E500-0000-0000-C000-000000000046")]
    [ComSourceInterfaces(typeof(IWebChartEvents))]
    [TypeLibType(TypeLibTypeFlags.FControl | TypeLibTypeFlags.FCanCreate)]
    public class ChartSpaceClass : WCWebChart, ChartSpace, IWebChartEvents_Event {

        /// <summary>
        /// SpecialName marks this as a property accessor emitted as a method, and FBindable flags
        /// the data source as a bindable property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, TypeLibFunc(TypeLibFuncFlags.FBindable), DispId(0x139c)]
        public virtual extern void let_DataSource([In, MarshalAs(UnmanagedType.Interface)] MSDATASRC.DataSource ppidatasource);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0x139b)]
        public virtual extern void BuildLitChart();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x139a)]
        public virtual extern void Load([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1394)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0x6002002a)]
        public virtual extern void ShowHelp([In] int iTopic);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002b)]
        public virtual extern void ExportPicture([In, MarshalAs(UnmanagedType.BStr)] string FileName = "chart.gif", [In, MarshalAs(UnmanagedType.BStr)] string FilterName = "gif", [In] int width = -1, [In] int height = -1);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1396)]
        public virtual extern void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002d)]
        public virtual extern void Select();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002e)]
        public virtual extern void BeginUndo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002f)]
        public virtual extern void EndUndo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020030)]
        public virtual extern void Undo();
        /// <summary>
        /// The result is marshalled as IDispatch, so callers get a plain object and must cast it or
        /// use late binding to reach its members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13a1)] [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object RangeFromPoint([In] int X, [In] int Y);
    }
}
