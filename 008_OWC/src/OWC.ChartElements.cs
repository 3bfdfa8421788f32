/*
 * Declares managed views of COM chart-element interfaces so .NET code can call into an existing
 * component: data sources and their collection, error bars and their collection, gridlines, the
 * legend and its entries, markers, the plot area and single points. No state lives on the managed
 * side; each member call goes through the runtime's COM interop to the underlying object. The
 * objects reach one another through Parent properties, default indexers and the Add and Delete
 * methods on the collections. Because every interface is marked ComImport, declaration order fixes
 * the slot each call uses, so members must not be reordered, inserted or removed.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;

namespace OWC
{
    /// <summary>
    /// The Guid is the interface ID the runtime asks the COM object for when a wrapper is cast to
    /// this type; if it does not match the component's ID, the cast throws InvalidCastException.
    /// </summary>
    [ComImport]
    [Guid("C917EC00-2E28-11D1-9936-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCDataSource
    {
        /// <summary>
        /// This method shares its DispId with the DataSource property below, so both reach the same
        /// COM property; here the value is passed as a raw interface pointer.
        /// </summary>
        [DispId(0x60030000)]
        void let_DataSource([In][MarshalAs(UnmanagedType.Interface)] MSDATASRC.DataSource ppdatasource);

        [DispId(0x60030000)]
        MSDATASRC.DataSource DataSource { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000)] get; [DispId(0x60030000)] set; }
        /// <summary>
        /// ComAliasName keeps the type library's alias for this string, which crosses the boundary
        /// as a BSTR.
        /// </summary>
        [DispId(0x60030003)]
        [ComAliasName("MSDATASRC.DataMember")]
        string DataMember { [return: MarshalAs(UnmanagedType.BStr), ComAliasName("MSDATASRC.DataMember")] [DispId(0x60030003)] get; [DispId(0x60030003)] set; }

        [DispId(0x60030005)]
        ChartDataSourceTypeEnum DataSourceType { [DispId(0x60030005)] get; [DispId(0x60030005)] set; }

        [DispId(0x60030007)]
        int Index { [DispId(0x60030007)] get; }

        [DispId(0x60030008)]
        void Refresh();

        [DispId(0x60030009)]
        int CacheSize { [TypeLibFunc((short)0x40)] [DispId(0x60030009)] get; [TypeLibFunc((short)0x40)] [DispId(0x60030009)] set; }

    }



    /// <summary>
    /// The collection that owns WCDataSource objects; the data source's own Index property reports
    /// its position here.
    /// </summary>
    [ComImport]
    [Guid("5DCE7E4B-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCDataSources
    {
        [DispId(0x60030000)]
        int Count { [DispId(0x60030000)] get; }

        [DispId(0x60030001)]
        object Parent { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(0x60030001)] get; }

        /// <summary>
        /// Takes no arguments; callers configure the new source afterwards through the returned
        /// interface's properties.
        /// </summary>
        [DispId(0x60030002)]
        [return: MarshalAs(UnmanagedType.Interface)]
        WCDataSource Add();

        [DispId(0x60030003)]
        void Delete([In] int Index);

        /// <summary>
        /// DispId 0 makes this the COM default member, so late-bound callers can reach it without
        /// naming it; C# exposes it as the indexer.
        /// </summary>
        [DispId(0x0)]
        WCDataSource this[[In] int Index] { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x0)] get; }

    }


    [ComImport]
    [Guid("788D6E1B-2FE9-11D1-9939-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCErrorBars
    {
        [DispId(0x60030000)]
        ChartEndStyleEnum EndStyle { [DispId(0x60030000)] get; [DispId(0x60030000)] set; }

        [DispId(0x60030002)]
        ChartErrorBarDirectionEnum Direction { [DispId(0x60030002)] get; [DispId(0x60030002)] set; }

        [DispId(0x60030004)]
        int Index { [DispId(0x60030004)] get; }

        [DispId(0x60030005)]
        Border Line { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030005)] get; }

        [DispId(0x60030006)]
        WCSeries Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030006)] get; }

        /// <summary>
        /// Marshalled as a VARIANT, so any value the component accepts can pass through object, and
        /// callers must cast what they read back.
        /// </summary>
        [DispId(0x60030007)]
        object Amount { [return: MarshalAs(UnmanagedType.Struct)] [DispId(0x60030007)] get; [DispId(0x60030007)] set; }

        [DispId(0x60030009)]
        ChartErrorBarIncludeEnum Include { [DispId(0x60030009)] get; [DispId(0x60030009)] set; }

        [DispId(0x6003000b)]
        ChartErrorBarTypeEnum Type { [DispId(0x6003000b)] get; [DispId(0x6003000b)] set; }

        /// <summary>
        /// DataReference is an optional VARIANT, and Dimension picks which set of custom values is
        /// being assigned.
        /// </summary>
        [DispId(0x6003000d)]
        void SetData([In] ChartErrorBarCustomValuesEnum Dimension, [In] int DataSourceIndex, [In][Optional][MarshalAs(UnmanagedType.Struct)] object DataReference);

        [TypeLibFunc((short)0x40)]
        [DispId(0x6003000e)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDataReference([In] ChartErrorBarCustomValuesEnum ErrorBarDirection);

        [DispId(0x6003000f)]
        [TypeLibFunc((short)0x40)]
        int GetDataSourceIndex([In] ChartErrorBarCustomValuesEnum ErrorBarDirection);

        /// <summary>
        /// Both results come back as out VARIANTs rather than as a return value, so callers receive
        /// object and must cast each one.
        /// </summary>
        [DispId(0x60030010)]
        [TypeLibFunc((short)0x40)]
        void GetData([In] ChartErrorBarCustomValuesEnum ErrorBarDirection, [MarshalAs(UnmanagedType.Struct)] out object DataSourceIndex, [MarshalAs(UnmanagedType.Struct)] out object DataReference);

        [DispId(0x60030011)]
        void Select();

    }

    [ComImport]
    [Guid("5DCE74E0-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCErrorBarsCollection
    {
        /// <summary>
        /// Count and the indexer together let callers walk the error bars of one series, whose
        /// parent is typed as WCSeries.
        /// </summary>
        [DispId(0x60030000)]
        int Count { [DispId(0x60030000)] get; }

        [DispId(0x0)]
        WCErrorBars this[[In] int Index] { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x0)] get; }

        [DispId(0x60030003)]
        WCSeries Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030003)] get; }

        [DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Interface)]
        WCErrorBars Add();

        [DispId(0x60030005)]
        void Delete([In] int Index);

    }

    [ComImport]
    [Guid("5DCE7E4E-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCGridlines
    {
        /// <summary>
        /// Line exposes a Border object; styling is changed through that object, since this
        /// interface has no setter.
        /// </summary>
        [DispId(0x60030000)]
        Border Line { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000)] get; }

        [DispId(0x60030001)]
        WCAxis Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030001)] get; }

        [DispId(0x60030002)]
        void Select();

    }

    [ComImport]
    [Guid("788D6E22-2FE9-11D1-9939-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCLegend
    {
        [DispId(0x60030000)]
        Border Border { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000)] get; }

        [DispId(0x60030001)]
        OWCFont Font { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030001)] get; }

        [DispId(0x60030002)]
        Interior Interior { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030002)] get; }

        [DispId(0x60030003)]
        WCLegendEntries LegendEntries { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030003)] get; }

        /// <summary>
        /// Parent is typed only as IDispatch here, unlike WCLegendEntries.Parent, so callers must
        /// cast or use late binding to reach the owner.
        /// </summary>
        [DispId(0x60030004)]
        object Parent { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(0x60030004)] get; }

        [DispId(0x60030005)]
        ChartLegendPositionEnum Position { [DispId(0x60030005)] get; [DispId(0x60030005)] set; }

        [DispId(0x60030007)]
        void Select();

    }

    [ComImport]
    [Guid("5DCE7E11-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCLegendEntries : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM new-enumerator ID. The custom marshaler turns the returned
        /// IEnumVARIANT into an IEnumerator so foreach works, and new hides IEnumerable's member so
        /// this annotated version is used when the static type is WCLegendEntries.
        /// </summary>
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        [DispId(0x60030001)]
        int Count { [DispId(0x60030001)] get; }

        [DispId(0x0)]
        WCLegendEntry this[[In] int Index] { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x0)] get; }

        [DispId(0x60030003)]
        WCLegend Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030003)] get; }

    }

    [ComImport]
    [Guid("5DCE7E12-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCLegendEntry
    {
        [DispId(0x60030000)]
        OWCFont Font { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000)] get; }

        /// <summary>
        /// A bool on a COM interface method marshals as VARIANT_BOOL by default.
        /// </summary>
        [DispId(0x60030001)]
        bool Visible { [DispId(0x60030001)] get; [DispId(0x60030001)] set; }

        [DispId(0x60030003)]
        int Index { [DispId(0x60030003)] get; }

        [DispId(0x60030004)]
        WCLegend Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030004)] get; }

        [DispId(0x60030005)]
        void Select();

    }

    [ComImport]
    [Guid("5DCE7E23-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCMarker
    {
        /// <summary>
        /// Style and Size are the only members, and the interface has no Parent, so a marker cannot
        /// lead back to its owner.
        /// </summary>
        [DispId(0x60030000)]
        ChartMarkerStyleEnum Style { [DispId(0x60030000)] get; [DispId(0x60030000)] set; }

        [DispId(0x60030002)]
        int Size { [DispId(0x60030002)] get; [DispId(0x60030002)] set; }

    }

    [ComImport]
    [Guid("5DCE7E15-3155-11D1-993A-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCPlotArea
    {
        [DispId(0x60030000)]
        Border Border { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000)] get; }

        [DispId(0x60030001)]
        Interior Interior { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030001)] get; }

        [DispId(0x60030002)]
        WCChart Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030002)] get; }

        /// <summary>
        /// The four transform methods take no arguments and return nothing; their effect shows only
        /// in the component's own state.
        /// </summary>
        [DispId(0x60030003)]
        void FlipHorizontal();

        [DispId(0x60030004)]
        void FlipVertical();

        [DispId(0x60030005)]
        void RotateClockwise();

        [DispId(0x60030006)]
        void RotateCounterClockwise();

        [DispId(0x60030007)]
        void Select();

    }

    [ComImport]
    [Guid("788D6E12-2FE9-11D1-9939-00C04FB937E1")]
    [TypeLibType((short)0x1040)]
    public interface WCPoint
    {
        [DispId(0x60030000)]
        Border Border { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000)] get; }

        /// <summary>
        /// Explosion is a plain int read and written straight through to the component.
        /// </summary>
        [DispId(0x60030001)]
        int Explosion { [DispId(0x60030001)] get; [DispId(0x60030001)] set; }

        [DispId(0x60030003)]
        Interior Interior { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030003)] get; }

        [DispId(0x60030004)]
        WCSeries Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030004)] get; }

        [DispId(0x60030005)]
        int Index { [DispId(0x60030005)] get; }

        [DispId(0x60030006)]
        void Select();

        /// <summary>
        /// The result is a VARIANT whose contents depend on the Dimension asked for, so callers
        /// must check or cast the returned object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030007)]
        object GetValue([In] ChartDimensionsEnum Dimension);

    }
}
