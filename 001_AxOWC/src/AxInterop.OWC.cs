/*
 * Adapts chart control events into .NET events on an AxChartSpace. The multicaster implements
 * IWebChartEvents, so the COM control calls its methods directly. Each method wraps the incoming
 * WCChartEventInfo in the argument class for that event and calls the matching Raise method on the
 * parent. DataSetChange and SelectionChange carry no event info, so they pass a plain EventArgs
 * instead. The parent is given once at construction and is shared by all handlers.
 */
namespace AxOWC
{

  // C# and C++ have different implementations.  By default C++ will
  // overload events arg based on the parameters.  C# however cannot
  // overload args based on parameters.  So we have to create an
  // unique arg for each event we have.

  public class IWebChartEvents_KeyDownEvent
  {
    /// <summary>
    /// Holds the info exactly as the chart passed it. The constructor does no check, so a null info
    /// is stored and handed on as null.
    /// </summary>
    public OWC.WCChartEventInfo chartEventInfo;
    public IWebChartEvents_KeyDownEvent(OWC.WCChartEventInfo chartEventInfo)
    {
      this.chartEventInfo = chartEventInfo;
    }
  }
  public class IWebChartEvents_KeyPressEvent
  {
    public OWC.WCChartEventInfo chartEventInfo;
    public IWebChartEvents_KeyPressEvent(OWC.WCChartEventInfo chartEventInfo)
    {
      this.chartEventInfo = chartEventInfo;
    }
  }
  public class IWebChartEvents_KeyUpEvent
  {
    public OWC.WCChartEventInfo chartEventInfo;
    public IWebChartEvents_KeyUpEvent(OWC.WCChartEventInfo chartEventInfo)
    {
      this.chartEventInfo = chartEventInfo;
    }
  }
  public class IWebChartEvents_MouseDownEvent
  {
    public OWC.WCChartEventInfo chartEventInfo;
    public IWebChartEvents_MouseDownEvent(OWC.WCChartEventInfo chartEventInfo)
    {
      this.chartEventInfo = chartEventInfo;
    }
  }
  public class IWebChartEvents_MouseMoveEvent
  {
    public OWC.WCChartEventInfo chartEventInfo;
    public IWebChartEvents_MouseMoveEvent(OWC.WCChartEventInfo chartEventInfo)
    {
      this.chartEventInfo = chartEventInfo;
    }
  }
  public class IWebChartEvents_MouseUpEvent
  {
    public OWC.WCChartEventInfo chartEventInfo;
    public IWebChartEvents_MouseUpEvent(OWC.WCChartEventInfo chartEventInfo)
    {
      this.chartEventInfo = chartEventInfo;
    }
  }

  /// <summary>
  /// With ClassInterfaceType.None no class interface is generated, so COM reaches this object only
  /// through IWebChartEvents.
  /// </summary>
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public class AxChartSpaceEventMulticaster : OWC.IWebChartEvents
  {

    /// <summary>
    /// Every handler dereferences this field. A null parent makes the first incoming event throw a
    /// NullReferenceException inside the COM callback.
    /// </summary>
    AxChartSpace parent;

    public AxChartSpaceEventMulticaster(AxChartSpace parent)
    {
      this.parent = parent;
    }

    public virtual void DataSetChange()
    {
      // A new EventArgs is built on each call; it carries no data, since the chart reports nothing
      // for this event.
      System.EventArgs e = new System.EventArgs();
      parent.RaiseOnDataSetChange(parent, e);
    }

    public virtual void DblClick(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_DblClickEvent e = new IWebChartEvents_DblClickEvent(chartEventInfo);
      parent.RaiseOnDblClick(parent, e);
    }

    public virtual void Click(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_ClickEvent e = new IWebChartEvents_ClickEvent(chartEventInfo);
      parent.RaiseOnClickEvent(parent, e);
    }

    public virtual void KeyDown(OWC.WCChartEventInfo chartEventInfo)
    {
      // The parent, not the multicaster, is passed as sender, so subscribers see the control that
      // raised the event.
      IWebChartEvents_KeyDownEvent e = new IWebChartEvents_KeyDownEvent(chartEventInfo);
      parent.RaiseOnKeyDownEvent(parent, e);
    }

    public virtual void KeyPress(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_KeyPressEvent e = new IWebChartEvents_KeyPressEvent(chartEventInfo);
      parent.RaiseOnKeyPressEvent(parent, e);
    }

    public virtual void KeyUp(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_KeyUpEvent e = new IWebChartEvents_KeyUpEvent(chartEventInfo);
      parent.RaiseOnKeyUpEvent(parent, e);
    }

    public virtual void MouseDown(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_MouseDownEvent e = new IWebChartEvents_MouseDownEvent(chartEventInfo);
      parent.RaiseOnMouseDownEvent(parent, e);
    }

    /// <summary>
    /// Runs for every mouse move, so each move allocates one argument object before forwarding.
    /// </summary>
    public virtual void MouseMove(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_MouseMoveEvent e = new IWebChartEvents_MouseMoveEvent(chartEventInfo);
      parent.RaiseOnMouseMoveEvent(parent, e);
    }

    public virtual void MouseUp(OWC.WCChartEventInfo chartEventInfo)
    {
      IWebChartEvents_MouseUpEvent e = new IWebChartEvents_MouseUpEvent(chartEventInfo);
      parent.RaiseOnMouseUpEvent(parent, e);
    }

    public virtual void SelectionChange()
    {
      System.EventArgs e = new System.EventArgs();
      parent.RaiseOnSelectionChange(parent, e);
    }
  }
}
