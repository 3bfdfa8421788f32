/*
 * Acts as a COM event sink for the data events and passes each callback to a single stored
 * delegate when one is set. The event provider creates one helper per added handler, sets exactly
 * one delegate field and the cookie returned by Advise, and keeps the helper in its list. The
 * remaining fields stay null, so those callbacks return without effect. The two callbacks with out
 * parameters give default results when their delegate is missing.
 */
using System.Runtime.InteropServices;

namespace OWC
{
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DPDataEvt_SinkHelper : _DPDataEvt
    {
        public _DPDataEvt_UserConnectEventHandler m_UserConnectDelegate;
        public _DPDataEvt_AddToPageEventHandler m_AddToPageDelegate;
        public _DPDataEvt_ItemSelectedEventHandler m_ItemSelectedDelegate;
        public _DPDataEvt_CanAddToPageEventHandler m_CanAddToPageDelegate;
        public _DPDataEvt_TabMoveEventHandler m_TabMoveDelegate;
        public _DPDataEvt_AlertEventHandler m_AlertDelegate;
        public _DPDataEvt_GetSharedConnectionObjectEventHandler m_GetSharedConnectionObjectDelegate;
        public _DPDataEvt_PersistPasswordEventHandler m_PersistPasswordDelegate;
        /// <summary>
        /// Written by the provider after Advise and read by its remove methods to unadvise this
        /// helper; the helper's own code never reads it.
        /// </summary>
        public int m_dwCookie;

        public void UserConnect(string connection)
        {
            if (m_UserConnectDelegate != null)
            {
                m_UserConnectDelegate(connection);
                return;
            }
        }

        public void AddToPage(object item)
        {
            if (m_AddToPageDelegate != null)
            {
                m_AddToPageDelegate(item);
                return;
            }
        }

        public void ItemSelected(string item)
        {
            if (m_ItemSelectedDelegate != null)
            {
                m_ItemSelectedDelegate(item);
                return;
            }
        }

        public void CanAddToPage(bool canAdd)
        {
            if (m_CanAddToPageDelegate != null)
            {
                m_CanAddToPageDelegate(canAdd);
                return;
            }
        }

        public void TabMove(bool forward)
        {
            if (m_TabMoveDelegate != null)
            {
                m_TabMoveDelegate(forward);
                return;
            }
        }

        /// <summary>
        /// All three arguments are passed to the handler unchanged and in the same order.
        /// </summary>
        public void Alert(string message, string detail, int code)
        {
            if (m_AlertDelegate != null)
            {
                m_AlertDelegate(message, detail, code);
                return;
            }
        }

        /// <summary>
        /// With no handler, connection comes back null. With a handler, the out parameter makes
        /// the handler assign the value that is returned.
        /// </summary>
        public void GetSharedConnectionObject(string connectionString, out object connection)
        {
            // An out parameter must be assigned on every path before return; this line covers the
            // path with no handler.
            connection = null;
            if (m_GetSharedConnectionObjectDelegate != null)
            {
                m_GetSharedConnectionObjectDelegate(connectionString, out connection);
                return;
            }
        }

        /// <summary>
        /// Same rule as GetSharedConnectionObject: persist comes back false when there is no
        /// handler, and the handler sets it when there is one.
        /// </summary>
        public void PersistPassword(out bool persist)
        {
            persist = false;
            if (m_PersistPasswordDelegate != null)
            {
                m_PersistPasswordDelegate(out persist);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the event provider, creates helpers.
        /// Every delegate starts null, so each callback does nothing until the provider assigns one
        /// field.
        /// </summary>
        internal _DPDataEvt_SinkHelper()
            : base()
        {
            m_dwCookie = 0;
            m_UserConnectDelegate = null;
            m_AddToPageDelegate = null;
            m_ItemSelectedDelegate = null;
            m_CanAddToPageDelegate = null;
            m_TabMoveDelegate = null;
            m_AlertDelegate = null;
            m_GetSharedConnectionObjectDelegate = null;
            m_PersistPasswordDelegate = null;
        }
    }
}
