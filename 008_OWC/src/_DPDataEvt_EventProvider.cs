/*
 * Subscribes and unsubscribes .NET handlers to a COM object's data events through that object's
 * connection point. The constructor keeps the object as a connection-point container. The first
 * add calls Init to look up the connection point and create the helper list, and the last remove
 * releases the connection point and drops the list, so a later add runs Init again. Each add
 * creates a _DPDataEvt_SinkHelper, advises it and stores the cookie with the one handler the
 * helper carries. Each remove finds the first helper holding an equal handler and unadvises it by
 * that cookie. All add and remove methods lock on this instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;

namespace OWC
{
    internal sealed partial class _DPDataEvt_EventProvider : _DPDataEvt_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and kept after the connection point is released, so Init can
        /// look the point up again.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one entry per successful add, each a sink helper advised on m_ConnectionPoint. It
        /// is null before the first add and after the last remove, and every remove checks that
        /// null to learn that nothing is subscribed.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no subscription is active; every add checks it to decide whether Init must
        /// run first.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs only under the instance lock and only when m_ConnectionPoint is null, and it
        /// replaces the helper list with a new empty one. If the lookup throws, m_ConnectionPoint
        /// stays null, so the next add runs Init again.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmpConnectionPoint = null;
            Guid tmpIID;
            // These 16 bytes form the IID of the outgoing event interface whose connection point
            // is requested; FindConnectionPoint takes it by ref.
            tmpIID = new Guid(new byte[] { 0x11, 0x69, 0x85, 0xe0, 0x38, 0x26, 0xd1, 0x11, 0x9f, 0x60, 0x00, 0x60, 0x08, 0x15, 0xa6, 0x52 });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = (IConnectionPoint)tmpConnectionPoint;
            // A fresh empty list each time Init runs; a list dropped by the last remove is never
            // reused.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each call advises a new sink, even for a handler that was already added. Adding the same
        /// handler twice leaves it held by two advised helpers, and it takes two removes to drop
        /// both.
        /// </summary>
        public void add_UserConnect(_DPDataEvt_UserConnectEventHandler handler)
        {
            // Locking on this serializes every add and remove on the shared list and connection
            // point; the finally block releases the lock even when Init or Advise throws.
            System.Threading.Monitor.Enter(this);
            try
            {
                // True on the first subscription, or the first one after the last remove released
                // everything.
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                // Advise gives the source a reference to the helper and returns the cookie that
                // Unadvise needs later. If Advise throws, the helper is never stored and the list
                // is unchanged.
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                // Only this field is set, so the helper ignores the other seven callbacks the
                // source sends it.
                tmp.m_UserConnectDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches by delegate equality, so a separately created delegate for the same method and
        /// target also matches, and only the first matching helper is removed. A handler that was
        /// never added, or a call when nothing is subscribed, changes nothing.
        /// </summary>
        public void remove_UserConnect(_DPDataEvt_UserConnectEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Null when no add has happened yet, or after the last helper was removed.
                if (m_aEventSinkHelpers != null)
                {
                    // Count is read before removal, so the test tmpInt <= 1 below means the helper
                    // being removed was the last one. With two helpers tmpInt is 2 and the
                    // connection point is kept; with one helper it is 1 and everything is
                    // released.
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        // The null check skips helpers created for other events, whose field for
                        // this event was never set.
                        if (tmpObject.m_UserConnectDelegate != null && tmpObject.m_UserConnectDelegate.Equals(handler))
                        {
                            // RemoveAt shifts later entries down, which is why the loop breaks
                            // right after this instead of going on with a stale index and count.
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            // The cookie stored at add time tells the source which advise to end.
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                // Releases the runtime's reference to the connection point.
                                // Nulling both fields afterwards makes the next add run Init and
                                // fetch the point again.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_UserConnect, with the handler stored in m_AddToPageDelegate; the
        /// helper's AddToPage passes the item object to it unchanged.
        /// </summary>
        public void add_AddToPage(_DPDataEvt_AddToPageEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_AddToPageDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same search as remove_UserConnect, but a helper matches only through
        /// m_AddToPageDelegate, so a handler that was added for another event is never removed
        /// here.
        /// </summary>
        public void remove_AddToPage(_DPDataEvt_AddToPageEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_AddToPageDelegate != null && tmpObject.m_AddToPageDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern; the helper's ItemSelected passes its string straight to the handler stored
        /// here.
        /// </summary>
        public void add_ItemSelected(_DPDataEvt_ItemSelectedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_ItemSelectedDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_ItemSelected(_DPDataEvt_ItemSelectedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    // tmpInt counts helpers for every event, not only ItemSelected. With one
                    // UserConnect helper and one ItemSelected helper, tmpInt is 2, so removing the
                    // ItemSelected one keeps the connection point open for the other.
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_ItemSelectedDelegate != null && tmpObject.m_ItemSelectedDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern; the helper's CanAddToPage passes its bool to the handler stored here.
        /// </summary>
        public void add_CanAddToPage(_DPDataEvt_CanAddToPageEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_CanAddToPageDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same search through m_CanAddToPageDelegate; a handler that is not found leaves the list
        /// and connection point untouched.
        /// </summary>
        public void remove_CanAddToPage(_DPDataEvt_CanAddToPageEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_CanAddToPageDelegate != null && tmpObject.m_CanAddToPageDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern; the helper's TabMove passes its forward flag to the handler stored here.
        /// </summary>
        public void add_TabMove(_DPDataEvt_TabMoveEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_TabMoveDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same search through m_TabMoveDelegate, with the same release rule when the list becomes
        /// empty.
        /// </summary>
        public void remove_TabMove(_DPDataEvt_TabMoveEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_TabMoveDelegate != null && tmpObject.m_TabMoveDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern; the helper's Alert passes its message, detail and code to the handler in
        /// that order.
        /// </summary>
        public void add_Alert(_DPDataEvt_AlertEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_AlertDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same search through m_AlertDelegate; only the first equal handler is unadvised.
        /// </summary>
        public void remove_Alert(_DPDataEvt_AlertEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_AlertDelegate != null && tmpObject.m_AlertDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern. The handler stored here receives a connection string and supplies the
        /// connection object through its out parameter, which the helper returns to the source.
        /// </summary>
        public void add_GetSharedConnectionObject(_DPDataEvt_GetSharedConnectionObjectEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_GetSharedConnectionObjectDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same search through m_GetSharedConnectionObjectDelegate and the same shared-count
        /// release rule.
        /// </summary>
        public void remove_GetSharedConnectionObject(_DPDataEvt_GetSharedConnectionObjectEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_GetSharedConnectionObjectDelegate != null && tmpObject.m_GetSharedConnectionObjectDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern. The handler stored here sets the out bool that the helper returns; a
        /// helper with no handler for this event returns false.
        /// </summary>
        public void add_PersistPassword(_DPDataEvt_PersistPasswordEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();
                _DPDataEvt_SinkHelper tmp = new _DPDataEvt_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(tmp, out dwCookie);
                tmp.m_dwCookie = dwCookie;
                tmp.m_PersistPasswordDelegate = handler;
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same search through m_PersistPasswordDelegate and the same shared-count release rule.
        /// </summary>
        public void remove_PersistPassword(_DPDataEvt_PersistPasswordEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmpInt = m_aEventSinkHelpers.Count;
                    for (int tmpCounter = 0; tmpCounter < tmpInt; tmpCounter++)
                    {
                        _DPDataEvt_SinkHelper tmpObject = (_DPDataEvt_SinkHelper)(m_aEventSinkHelpers[tmpCounter]);
                        if (tmpObject.m_PersistPasswordDelegate != null && tmpObject.m_PersistPasswordDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmpCounter);
                            m_ConnectionPoint.Unadvise(tmpObject.m_dwCookie);
                            if (tmpInt <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException when the object is not a connection-point
        /// container. No connection point is looked up until the first add.
        /// </summary>
        public _DPDataEvt_EventProvider(Object goingObject)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)goingObject;
        }

        /// <summary>
        /// Invokes Finalize by reflection on this instance, then suppresses finalization so the
        /// garbage collector does not run it a second time.
        /// </summary>
        public void Dispose()
        {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);

            GC.SuppressFinalize(this);
        }
    }
}
