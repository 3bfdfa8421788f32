/*
 * Receives pivot-control callbacks as a COM event sink and passes each one to the delegate stored
 * for that event. Each of the seven callbacks checks only its own field and returns without effect
 * when that field is null, so a helper with one delegate set ignores the other six events.
 * m_dwCookie is a plain slot that starts at 0, and the helper's own code never reads it.
 */
using System.Runtime.InteropServices;

namespace OWC
{
    /// <summary>
    /// No class interface is generated, so COM clients see this object only through the event
    /// interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IPivotControlEvents_SinkHelper : IPivotControlEvents
    {
        public IPivotControlEvents_SelectionChangeEventHandler m_SelectionChangeDelegate;
        public IPivotControlEvents_ViewChangeEventHandler m_ViewChangeDelegate;
        public IPivotControlEvents_ClickEventHandler m_ClickDelegate;
        public IPivotControlEvents_DblClickEventHandler m_DblClickDelegate;
        public IPivotControlEvents_QueryEventHandler m_QueryDelegate;
        public IPivotControlEvents_PivotTableChangeEventHandler m_PivotTableChangeDelegate;
        public IPivotControlEvents_QueryCompleteEventHandler m_QueryCompleteDelegate;
        public int m_dwCookie;

        public void SelectionChange()
        {
            if (m_SelectionChangeDelegate != null)
            {
                m_SelectionChangeDelegate();
                return;
            }
        }

        public void ViewChange(PivotViewReasonEnum Reason)
        {
            if (m_ViewChangeDelegate != null)
            {
                // Reason is passed through unchanged, so the handler sees exactly the enum value
                // the source sent.
                m_ViewChangeDelegate(Reason);
                return;
            }
        }

        public void Click()
        {
            if (m_ClickDelegate != null)
            {
                m_ClickDelegate();
                return;
            }
        }

        public void DblClick()
        {
            if (m_DblClickDelegate != null)
            {
                m_DblClickDelegate();
                return;
            }
        }

        public void Query(PivotQueryReasonEnum Reason)
        {
            if (m_QueryDelegate != null)
            {
                m_QueryDelegate(Reason);
                return;
            }
        }

        public void PivotTableChange(PivotTableReasonEnum Reason)
        {
            if (m_PivotTableChangeDelegate != null)
            {
                m_PivotTableChangeDelegate(Reason);
                return;
            }
        }

        public void QueryComplete()
        {
            if (m_QueryCompleteDelegate != null)
            {
                m_QueryCompleteDelegate();
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create a helper. Every delegate starts null,
        /// so each callback does nothing until its field is assigned.
        /// </summary>
        internal IPivotControlEvents_SinkHelper()
            : base()
        {
            m_dwCookie = 0;
            m_SelectionChangeDelegate = null;
            m_ViewChangeDelegate = null;
            m_ClickDelegate = null;
            m_DblClickDelegate = null;
            m_QueryDelegate = null;
            m_PivotTableChangeDelegate = null;
            m_QueryCompleteDelegate = null;
        }
    }
}
