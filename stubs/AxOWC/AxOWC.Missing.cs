// Replaces the part of the Office Web Components ActiveX wrappers (namespace AxOWC) that
// 001_AxOWC's files name but do not hold: the chart and pivot-table hosts with the events their
// multicasters raise, and the event-argument classes. Declared from the callers only.
namespace AxOWC
{
    using System;

    /// <summary>
    /// Hosts the chart (the CLSID of OWC.ChartSpaceClass). AxChartSpaceEventMulticaster calls the
    /// RaiseOn methods, which pass the wrapper and the arguments on to the matching event.
    /// </summary>
    public class AxChartSpace : System.Windows.Forms.AxHost
    {
        public AxChartSpace() : base("0002E500-0000-0000-C000-000000000046") { }

        public event EventHandler DataSetChange;
        public event EventHandler SelectionChange;
        public event IWebChartEvents_DblClickEventHandler DblClick;
        public event IWebChartEvents_ClickEventHandler ClickEvent;
        public event IWebChartEvents_KeyDownEventHandler KeyDownEvent;
        public event IWebChartEvents_KeyPressEventHandler KeyPressEvent;
        public event IWebChartEvents_KeyUpEventHandler KeyUpEvent;
        public event IWebChartEvents_MouseDownEventHandler MouseDownEvent;
        public event IWebChartEvents_MouseMoveEventHandler MouseMoveEvent;
        public event IWebChartEvents_MouseUpEventHandler MouseUpEvent;

        internal void RaiseOnDataSetChange(object sender, EventArgs e) { if (DataSetChange != null) DataSetChange(sender, e); }
        internal void RaiseOnSelectionChange(object sender, EventArgs e) { if (SelectionChange != null) SelectionChange(sender, e); }
        internal void RaiseOnDblClick(object sender, IWebChartEvents_DblClickEvent e) { if (DblClick != null) DblClick(sender, e); }
        internal void RaiseOnClickEvent(object sender, IWebChartEvents_ClickEvent e) { if (ClickEvent != null) ClickEvent(sender, e); }
        internal void RaiseOnKeyDownEvent(object sender, IWebChartEvents_KeyDownEvent e) { if (KeyDownEvent != null) KeyDownEvent(sender, e); }
        internal void RaiseOnKeyPressEvent(object sender, IWebChartEvents_KeyPressEvent e) { if (KeyPressEvent != null) KeyPressEvent(sender, e); }
        internal void RaiseOnKeyUpEvent(object sender, IWebChartEvents_KeyUpEvent e) { if (KeyUpEvent != null) KeyUpEvent(sender, e); }
        internal void RaiseOnMouseDownEvent(object sender, IWebChartEvents_MouseDownEvent e) { if (MouseDownEvent != null) MouseDownEvent(sender, e); }
        internal void RaiseOnMouseMoveEvent(object sender, IWebChartEvents_MouseMoveEvent e) { if (MouseMoveEvent != null) MouseMoveEvent(sender, e); }
        internal void RaiseOnMouseUpEvent(object sender, IWebChartEvents_MouseUpEvent e) { if (MouseUpEvent != null) MouseUpEvent(sender, e); }
    }

    /// <summary>
    /// Hosts the pivot table (the CLSID of OWC.PivotTableClass). AxPivotTableEventMulticaster
    /// calls the RaiseOn methods, which pass the wrapper and the arguments on to the matching event.
    /// </summary>
    public class AxPivotTable : System.Windows.Forms.AxHost
    {
        public AxPivotTable() : base("0002E520-0000-0000-C000-000000000046") { }

        public event EventHandler SelectionChange;
        public event IPivotControlEvents_ViewChangeEventHandler ViewChange;
        public event EventHandler ClickEvent;
        public event EventHandler DblClick;
        public event IPivotControlEvents_QueryEventHandler Query;
        public event IPivotControlEvents_PivotTableChangeEventHandler PivotTableChange;
        public event EventHandler QueryComplete;

        internal void RaiseOnSelectionChange(object sender, EventArgs e) { if (SelectionChange != null) SelectionChange(sender, e); }
        internal void RaiseOnViewChange(object sender, IPivotControlEvents_ViewChangeEvent e) { if (ViewChange != null) ViewChange(sender, e); }
        internal void RaiseOnClickEvent(object sender, EventArgs e) { if (ClickEvent != null) ClickEvent(sender, e); }
        internal void RaiseOnDblClick(object sender, EventArgs e) { if (DblClick != null) DblClick(sender, e); }
        internal void RaiseOnQuery(object sender, IPivotControlEvents_QueryEvent e) { if (Query != null) Query(sender, e); }
        internal void RaiseOnPivotTableChange(object sender, IPivotControlEvents_PivotTableChangeEvent e) { if (PivotTableChange != null) PivotTableChange(sender, e); }
        internal void RaiseOnQueryComplete(object sender, EventArgs e) { if (QueryComplete != null) QueryComplete(sender, e); }
    }

    public class IWebChartEvents_ClickEvent
    {
        public OWC.WCChartEventInfo chartEventInfo;
        public IWebChartEvents_ClickEvent(OWC.WCChartEventInfo chartEventInfo) { this.chartEventInfo = chartEventInfo; }
    }

    public class IWebChartEvents_DblClickEvent
    {
        public OWC.WCChartEventInfo chartEventInfo;
        public IWebChartEvents_DblClickEvent(OWC.WCChartEventInfo chartEventInfo) { this.chartEventInfo = chartEventInfo; }
    }

    // Named only by the data source control and record navigation delegates; no host raises them.
    public class _DataSourceControlEvent_CurrentEvent { }
    public class _DataSourceControlEvent_BeforeExpandEvent { }
    public class _DataSourceControlEvent_BeforeCollapseEvent { }
    public class _DataSourceControlEvent_BeforeFirstPageEvent { }
    public class _DataSourceControlEvent_BeforePreviousPageEvent { }
    public class _DataSourceControlEvent_BeforeNextPageEvent { }
    public class _DataSourceControlEvent_BeforeLastPageEvent { }
    public class _DataSourceControlEvent_DataErrorEvent { }
    public class _DataSourceControlEvent_DataPageCompleteEvent { }
    public class _NavigationEvent_ButtonClickEvent { }
}
