// Replaces the part of the Office Web Components type library (namespace OWC) that 008_OWC's
// files name but do not hold: the interfaces, enums and delegates below, declared from their
// callers only. The interfaces a ComImport coclass lists stay empty, because the coclasses
// declare no more than they hold; enums carry only the values the code names.
namespace OWC
{
    using System.Runtime.InteropServices;

    public interface ChartSpace { }
    public interface DataSourceControl { }
    public interface IDataSourceControl { }
    public interface FieldList { }
    public interface IDPDataView { }
    public interface IPivotControl { }
    public interface PivotTable { }
    public interface INavigationControl { }
    public interface RecordNavigationControl { }
    public interface IWebChartEvents_Event { }
    public interface IPivotControlEvents_Event { }
    public interface _DPDataEvt_Event { }
    public interface _DataSourceControlEvent_Event { }
    public interface _NavigationEvent_Event { }

    public interface IOMEvent { }
    public interface GroupLevel { }
    public interface GroupingDef { }
    public interface Hyperlink { }
    public interface PageRelationship { }
    public interface PageRowsource { }
    public interface Pane { }
    public interface Panes { }
    public interface PivotAxis { }
    public interface PivotCell { }
    public interface PivotField { }
    public interface PivotFieldSet { }
    public interface PivotFieldSets { }
    public interface PivotTotal { }
    public interface PivotTotals { }
    public interface RecordsetDef { }
    public interface SchemaField { }
    public interface SchemaRelationship { }
    public interface Section { }
    public interface WCChart { }
    public interface WCChartEventInfo { }
    public interface WCScaling { }
    public interface WCSeries { }
    public interface WCTitle { }
    public interface WCTrendline { }

    /// <summary>
    /// The pivot table's outgoing interface, with the IID its event provider asks for. Its
    /// methods are the ones IPivotControlEvents_SinkHelper and AxPivotTableEventMulticaster
    /// implement.
    /// </summary>
    [Guid("2BAEA5A0-9F43-11D1-8F0C-00600893B533")]
    public interface IPivotControlEvents
    {
        void SelectionChange();
        void ViewChange(PivotViewReasonEnum Reason);
        void Click();
        void DblClick();
        void Query(PivotQueryReasonEnum Reason);
        void PivotTableChange(PivotTableReasonEnum Reason);
        void QueryComplete();
    }

    public delegate void IPivotControlEvents_SelectionChangeEventHandler();
    public delegate void IPivotControlEvents_ViewChangeEventHandler(PivotViewReasonEnum Reason);
    public delegate void IPivotControlEvents_ClickEventHandler();
    public delegate void IPivotControlEvents_DblClickEventHandler();
    public delegate void IPivotControlEvents_QueryEventHandler(PivotQueryReasonEnum Reason);
    public delegate void IPivotControlEvents_PivotTableChangeEventHandler(PivotTableReasonEnum Reason);
    public delegate void IPivotControlEvents_QueryCompleteEventHandler();

    public enum PivotViewReasonEnum { }
    public enum SectTypeEnum { }
    public enum SheetCommandEnum { }
    public enum SheetDirectionEnum { }
    public enum SheetFilterFunction { }
    public enum SheetFreezePanesEnum { }
    public enum SheetHAlignEnum { }
    public enum SheetVAlignEnum { }
    public enum SheetExportActionEnum { ssExportActionOpenInExcel }
    public enum SheetFindLookInEnum { ssValues }
    public enum SheetFindLookAtEnum { ssPart }
    public enum SheetSearchOrderEnum { ssByRows }
    public enum SheetSearchDirectionEnum { ssNext }
    public enum SheetSortOrderEnum { ssAscending }
    public enum SheetYesNoGuessEnum { ssNo }
}
