/*
 * Bridges the connection-point events of a COM pivot control to .NET delegates, and declares COM
 * interfaces and chart enums that callers use through the same interop layer. The event provider
 * receives the COM source at construction and finds the connection point only when the first
 * handler is added. Each add creates its own sink helper, advises it, and keeps its cookie in a
 * shared list. Each remove finds the first helper holding an equal delegate, unadvises it, and
 * releases the connection point once the last helper is gone. The connection point and list are
 * shared by every event and guarded by locking the provider instance, while the interfaces and
 * enums carry no state of their own.
 */
#pragma warning disable 1591

namespace OWC
{
    
    
    /// <summary>
    /// Event provider for the dispatch interface IPivotControlEvents 
    /// </summary>
    internal sealed partial class IPivotControlEvents_EventProvider : IPivotControlEvents_Event, System.IDisposable
    {
        
        /// <summary>
        /// Initializes the instance variables for the connection point.
        /// </summary>
        private void Init()
        {
            // Runs only from an add method, inside that method's lock and only while the
            // connection point is null, so a provider reaches this point again only after every
            // helper has been removed. The local starts as null and is filled by the out parameter
            // below.
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = default(global::System.Runtime.InteropServices.ComTypes.IConnectionPoint);
            global::System.Guid tmpguid;
            // FindConnectionPoint takes the GUID by ref, so it has to live in a local variable
            // rather than be passed as an expression. The GUID selects which outgoing interface of
            // the source the connection point serves.
            tmpguid = new System.Guid("2BAEA5A0-9F43-11D1-8F0C-00600893B533");
            // IConnectionPointContainer.FindConnectionPoint asks the COM source for its connection
            // point for that interface. If the source has none, the call fails with an exception
            // that escapes through the calling add method, whose finally block still releases the
            // lock, and both fields stay unchanged.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpguid, out pCP);
            // The cast is to the type pCP already has. Storing the connection point is what later
            // add calls test to skip Init, and what every remove uses to call Unadvise.
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            // A fresh list is created on every Init. This is consistent because a remove that
            // drops the last helper sets both the connection point and the list to null together,
            // so no live helpers are discarded here.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Method to add an event handler for the SelectionChangeEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_SelectionChange(OWC.IPivotControlEvents_SelectionChangeEventHandler handler)
        {
            // Locking on the instance serializes this add with every other add and remove on this
            // provider, whichever event they belong to. The add and remove methods of all six
            // events share the connection point and the helper list.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Lazy set-up. The first handler for any event triggers the connection point
                // lookup. Later adds reuse it until a remove drops the last helper and nulls it.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // Every added handler gets its own sink helper and its own Advise connection
                // rather than sharing one. Adding three handlers, even for the same event, opens
                // three connections with three cookies and three list entries.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // IConnectionPoint.Advise registers the helper as a sink with the COM source and
                // returns a cookie that identifies this connection. If Advise throws, the helper
                // is never put in the list and the lock is still released by the finally block.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // The cookie must be kept on the helper because the matching remove passes exactly
                // this value to Unadvise. Without it, the connection could not be closed.
                eventSinkHelper.m_dwCookie = cookie;
                // Only the SelectionChange slot of this helper is assigned here. The remove method
                // finds the helper again by comparing this slot with the handler it is given.
                eventSinkHelper.m_SelectionChangeDelegate = handler;
                // The list entry is what makes the handler removable, and its count decides when
                // the connection point is released. Adding the same delegate twice produces two
                // entries, and each one needs its own remove.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // Exit runs even when Init or Advise throws, so a failed add does not leave the
                // provider locked for other threads.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the SelectionChangeEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_SelectionChange(OWC.IPivotControlEvents_SelectionChangeEventHandler handler)
        {
            // Takes the same instance lock as every add, so the list cannot change while it is
            // being scanned or shortened.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // The list is null before the first add and again after the last helper has been
                // removed. Removing a handler in either state does nothing and raises no error.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // The count is read once before the loop. The loop returns right after its
                    // only RemoveAt, so the shrunken list is never indexed with the old bound.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    // Guards the do-while loop, which would otherwise read index 0 of an empty
                    // list. An empty but non-null list cannot arise from the shown code, because
                    // removing the last entry also nulls the list.
                    if ((0 < count))
                    {
                        do
                        {
                            // Every entry is assumed to be a sink helper, which holds because only
                            // the add methods put items in this list.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Helpers added for other events do not have this slot assigned by
                            // their add, and the null test skips any whose slot is null.
                            // Delegate.Equals is true for the same target and method, so a newly
                            // created delegate for the same instance method matches. Example: the
                            // list holds [Click helper, SelectionChange helper A]. Removing A
                            // skips index 0 and matches at index 1.
                            if (((eventSink.m_SelectionChangeDelegate != null) 
                                        && (eventSink.m_SelectionChangeDelegate.Equals(handler) != false)))
                            {
                                // The helper leaves the list before Unadvise. If Unadvise throws,
                                // the entry is already gone, and the finally block still releases
                                // the lock.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // The stored cookie closes exactly the connection opened by the
                                // matching Advise. Other helpers on the same connection point keep
                                // receiving events.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // count is the size before RemoveAt, so 1 means the list is now
                                // empty. Example: with two helpers, removing one gives count 2 and
                                // keeps the connection point. Removing the other then gives count
                                // 1 and tears it down.
                                if ((count == 1))
                                {
                                    // Marshal.ReleaseComObject drops this runtime wrapper's
                                    // reference to the connection point now instead of waiting for
                                    // garbage collection.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // Both fields go back to null together. The next add then
                                    // finds a null connection point, runs Init, and gets a new
                                    // connection point and a new list.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Only the first matching helper is removed. A delegate added
                                // twice stays connected once until it is removed a second time.
                                return;
                            }
                            // Reached only when the current helper did not match. If no helper
                            // matches, the loop ends and the method leaves the list and connection
                            // point as they were.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to add an event handler for the ViewChangeEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_ViewChange(OWC.IPivotControlEvents_ViewChangeEventHandler handler)
        {
            // Same instance lock as every other add and remove, so ViewChange registration is
            // serialized against changes made for the other events.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // A ViewChange handler may be the first handler of any kind, in which case it is
                // the one that triggers the connection point lookup.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // The new helper is not shared with handlers of other events, so a provider with
                // one Click handler and one ViewChange handler holds two list entries and two
                // connections.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // The connection is opened before the delegate is stored. Its cookie is what
                // remove_ViewChange later passes to Unadvise.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                eventSinkHelper.m_dwCookie = cookie;
                // The ViewChange slot is what remove_ViewChange compares against. It is also how
                // helpers for this event are told apart in the shared list.
                eventSinkHelper.m_ViewChangeDelegate = handler;
                // This entry counts toward the shared total that decides, in any remove method,
                // when the connection point is released.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // Releases the lock even when Init or Advise fails.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the ViewChangeEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_ViewChange(OWC.IPivotControlEvents_ViewChangeEventHandler handler)
        {
            // Serializes this scan against every other add and remove on the provider.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // A null list means nothing is registered, so removing a ViewChange handler does
                // nothing in that state.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // The count is taken before any removal, and it is what the count-equals-one
                    // test below relies on.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            // Entries for every event live in the same list, so this loop may pass
                            // over helpers added for other events.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Entries whose ViewChange slot is null, such as helpers from
                            // add_Click, are skipped. Example: with [Click helper, ViewChange
                            // helper B], removing B matches at index 1 and leaves the Click helper
                            // connected.
                            if (((eventSink.m_ViewChangeDelegate != null) 
                                        && (eventSink.m_ViewChangeDelegate.Equals(handler) != false)))
                            {
                                // The entry is removed from the list before the connection is
                                // closed.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Closes only this handler's connection, using the cookie that
                                // add_ViewChange stored.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // True only when this was the last helper of any event. A
                                // remaining Click or Query helper keeps the connection point
                                // alive.
                                if ((count == 1))
                                {
                                    // Drops the runtime wrapper's reference to the connection
                                    // point at once.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // Nulling the list together with the connection point returns
                                    // the provider to its starting state, ready for a later Init.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stops after the first match, so duplicate registrations each
                                // need their own remove.
                                return;
                            }
                            // Moves on to the next entry. An unknown handler leaves everything
                            // unchanged.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                // Releases the lock even when Unadvise throws.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to add an event handler for the ClickEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_Click(OWC.IPivotControlEvents_ClickEventHandler handler)
        {
            // Same shared instance lock as the other add and remove methods.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Lazy lookup. Init runs only while no connection point is held.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // One helper per added handler, so adding a Click handler twice creates two
                // helpers, two connections and two list entries.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // Opens this handler's connection and receives the cookie needed to close it
                // later.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // The cookie is kept on the helper so remove_Click can pass it to Unadvise.
                eventSinkHelper.m_dwCookie = cookie;
                // Only the Click slot is set. remove_Click matches helpers by this slot alone.
                eventSinkHelper.m_ClickDelegate = handler;
                // The list entry keeps the helper reachable for removal and adds to the total
                // checked before release.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // Releases the lock on both success and failure.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the ClickEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_Click(OWC.IPivotControlEvents_ClickEventHandler handler)
        {
            // Serializes this removal with every other change to the shared list.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Nothing has been registered, or everything was removed, so there is nothing to
                // do.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // The size before removal, used both as the loop bound and in the last-helper
                    // test.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            // Each entry is a sink helper placed there by one of the add methods.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Matches on the Click slot only. A delegate registered for DblClick
                            // is not found here, even if it is the same delegate object.
                            if (((eventSink.m_ClickDelegate != null) 
                                        && (eventSink.m_ClickDelegate.Equals(handler) != false)))
                            {
                                // The entry is removed from the list first, then the connection is
                                // closed.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Closes the connection opened by the matching add_Click, using
                                // its stored cookie.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // Only the removal of the very last helper, of any event, releases
                                // the connection point.
                                if ((count == 1))
                                {
                                    // Releases the runtime wrapper's reference to the connection
                                    // point.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // Resets the provider so the next add of any event runs Init
                                    // again.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // A single removal per call. Any further identical registrations
                                // remain connected.
                                return;
                            }
                            // Advances past a helper that does not hold this Click delegate.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                // Releases the lock in every case.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to add an event handler for the DblClickEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_DblClick(OWC.IPivotControlEvents_DblClickEventHandler handler)
        {
            // Same shared instance lock as every add and remove.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Runs the lookup only if no handler of any event is currently held.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // A dedicated helper for this DblClick handler.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // Each call opens a separate connection, whose cookie identifies it to Unadvise
                // later.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // Stored so remove_DblClick can close exactly this connection.
                eventSinkHelper.m_dwCookie = cookie;
                // The DblClick slot is the key remove_DblClick compares against.
                eventSinkHelper.m_DblClickDelegate = handler;
                // Adds to the shared list, whose size decides when the connection point is
                // released.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // Releases the lock even when Init or Advise throws.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the DblClickEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_DblClick(OWC.IPivotControlEvents_DblClickEventHandler handler)
        {
            // Serializes the scan and removal against other threads using this provider.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // No list means no helpers, so the call does nothing.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // Size before any removal, for the loop bound and the last-helper test.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            // The list mixes helpers for all events, so each entry is checked in
                            // turn.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Only helpers whose DblClick slot is set and equal to the handler
                            // qualify.
                            if (((eventSink.m_DblClickDelegate != null) 
                                        && (eventSink.m_DblClickDelegate.Equals(handler) != false)))
                            {
                                // The list entry is removed before the connection is closed.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Closes this handler's connection by its cookie.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // True only if no helper for any event will remain after this
                                // removal.
                                if ((count == 1))
                                {
                                    // Releases the runtime wrapper's reference to the connection
                                    // point once nothing uses it.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // Both fields are null again, matching the state before the
                                    // first add.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Removes at most one entry per call.
                                return;
                            }
                            // No match at this index, so the scan continues.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                // Releases the lock in every case.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to add an event handler for the QueryEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_Query(OWC.IPivotControlEvents_QueryEventHandler handler)
        {
            // Takes the shared instance lock.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Init runs only while no connection point is held.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // A new helper serves only this Query handler.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // Advise gives this handler its own connection and cookie.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // The cookie is kept for the Unadvise call in remove_Query.
                eventSinkHelper.m_dwCookie = cookie;
                // The Query slot is what remove_Query matches on.
                eventSinkHelper.m_QueryDelegate = handler;
                // The list entry makes the handler removable and counts toward the release
                // decision.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // The lock is released whether or not the add succeeded.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the QueryEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_Query(OWC.IPivotControlEvents_QueryEventHandler handler)
        {
            // Same instance lock as all the other add and remove methods.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Does nothing when no handlers are registered.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // Count before removal.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            // The cast holds because only the add methods fill the list.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Skips helpers whose Query slot is null, such as helpers added for
                            // other events. Equality follows Delegate.Equals.
                            if (((eventSink.m_QueryDelegate != null) 
                                        && (eventSink.m_QueryDelegate.Equals(handler) != false)))
                            {
                                // The entry is removed before Unadvise.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Closes the connection that this helper's add opened.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // Release happens only when this was the single remaining helper.
                                if ((count == 1))
                                {
                                    // Releases the runtime wrapper's reference to the connection
                                    // point.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // After this, the next add of any event runs Init again.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Only the first matching entry is removed.
                                return;
                            }
                            // Continues the scan past a non-matching entry.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                // Releases the lock in every case.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to add an event handler for the PivotTableChangeEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_PivotTableChange(OWC.IPivotControlEvents_PivotTableChangeEventHandler handler)
        {
            // Shared instance lock, common to all the event methods.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Lookup runs only while no connection point is held.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // One helper per added PivotTableChange handler.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // Opens this handler's own connection and returns its cookie.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // The cookie is stored for the later Unadvise.
                eventSinkHelper.m_dwCookie = cookie;
                // Sets the slot that remove_PivotTableChange compares against.
                eventSinkHelper.m_PivotTableChangeDelegate = handler;
                // Adds to the list shared by all events.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // The lock is released even on failure.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the PivotTableChangeEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_PivotTableChange(OWC.IPivotControlEvents_PivotTableChangeEventHandler handler)
        {
            // Serializes this removal with all other changes.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // A null list means nothing is registered.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // Size taken before the removal.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            // Inspects each helper in turn, whatever event it was added for.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Matches only on the PivotTableChange slot.
                            if (((eventSink.m_PivotTableChangeDelegate != null) 
                                        && (eventSink.m_PivotTableChangeDelegate.Equals(handler) != false)))
                            {
                                // Removes the entry before Unadvise.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Closes this helper's connection by its cookie.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // Was this the last helper of any event?
                                if ((count == 1))
                                {
                                    // Releases the connection point's runtime wrapper.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // Back to the initial state, ready for a later Init.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // One removal per call.
                                return;
                            }
                            // Moves to the next entry.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                // Releases the lock.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to add an event handler for the QueryCompleteEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void add_QueryComplete(OWC.IPivotControlEvents_QueryCompleteEventHandler handler)
        {
            // Shared instance lock.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Init runs only when no connection point is held.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // A dedicated helper for this QueryComplete handler.
                OWC.IPivotControlEvents_SinkHelper eventSinkHelper = new OWC.IPivotControlEvents_SinkHelper();
                int cookie = 0;
                // Its own connection and cookie.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                // Kept for remove_QueryComplete's Unadvise.
                eventSinkHelper.m_dwCookie = cookie;
                // The slot used by remove_QueryComplete to find this helper.
                eventSinkHelper.m_QueryCompleteDelegate = handler;
                // Adds to the shared list used for removal and for the release decision.
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally
            {
                // Always releases the lock.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Method to remove an event handler for the QueryCompleteEventHandler event
        /// </summary>
        /// <param name="handler">The handler.</param>
        public void remove_QueryComplete(OWC.IPivotControlEvents_QueryCompleteEventHandler handler)
        {
            // Same shared lock as the other methods.
            global::System.Threading.Monitor.Enter(this);
            try
            {
                // Does nothing when nothing is registered.
                if ((this.m_aEventSinkHelpers != null))
                {
                    // Size before removal.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            // Each entry is a sink helper.
                            OWC.IPivotControlEvents_SinkHelper eventSink = ((OWC.IPivotControlEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Only helpers whose QueryComplete slot equals the handler qualify.
                            if (((eventSink.m_QueryCompleteDelegate != null) 
                                        && (eventSink.m_QueryCompleteDelegate.Equals(handler) != false)))
                            {
                                // Removes the list entry first.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Then closes that connection by its cookie.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // Last helper of any event?
                                if ((count == 1))
                                {
                                    // Releases the connection point's runtime wrapper.
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // Resets both fields for a later Init.
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Removes only the first match.
                                return;
                            }
                            // Next entry.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                // Releases the lock in every case.
                global::System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Only stores the source. No connection point is looked up and no COM call to the event
        /// source is made until the first handler is added.
        /// </summary>
        public IPivotControlEvents_EventProvider(object sourceObject)
        {
            // For a COM object, this cast queries the source for IConnectionPointContainer and
            // throws InvalidCastException if it does not support it. A null source is stored as
            // null, so the first add fails when Init calls FindConnectionPoint.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(sourceObject));
        }
        
        /// <summary>
        /// The source as passed to the constructor. It is read only by Init, which asks it for the
        /// connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per registered handler across all events. It is null until the
        /// first add and null again after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// The connection point for the source's event interface. It is null until the first add
        /// and after the last helper is removed, and non-null exactly while the helper list is
        /// non-null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Does not touch the connection point or the helper list.
        /// </summary>
        public void Dispose()
        {
            // Uses reflection to find the non-public instance Finalize method declared on
            // System.Object and invokes it on this instance. The resolved method is Object's own
            // Finalize, not any override.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Removes this instance from the finalization queue, so the runtime will not finalize
            // it again.
            System.GC.SuppressFinalize(this);
        }

    }
    
    /// <summary>
    /// Dispatch interface AllGroupingDefs 
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("924ECD80-CB3C-11D1-BAF1-00C04FAC6863")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface AllGroupingDefs : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Count is a read-only COM property with DispId 1. Its getter has no managed body and is
        /// called on the COM object through interop.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int Count
        {
            // InternalCall with the Runtime code type means the runtime supplies the call,
            // forwarding it to the COM object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }
        
        /// <summary>
        /// DispId 0 is the standard COM default member, so this indexer is the collection's default
        /// property. The Index object is marshalled as a VARIANT, so a boxed number or a string is
        /// passed through to COM unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        OWC.GroupingDef this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index]
        {
            // The returned COM interface pointer is wrapped as a GroupingDef.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard COM id for a collection's enumerator. The custom marshaler
        /// wraps the returned IEnumVARIANT as a .NET IEnumerator, which lets foreach walk this
        /// collection.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d5" +
            "0a3a")]
        System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Dispatch interface AllPageFields 
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("ED119C3A-C5CA-11D1-B145-00C04FB6DE33")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface AllPageFields : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Read-only count, called on the COM object like the one in AllGroupingDefs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int Count
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }
        
        /// <summary>
        /// The default indexer. Its VARIANT-marshalled Index is passed through to COM, and the
        /// result is returned as a PageField interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        OWC.PageField this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index]
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Enumerator with the standard enumerator DispId. The custom marshaler adapts the COM
        /// enumerator to IEnumerator.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d5" +
            "0a3a")]
        System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Dispatch interface AutoFilter 
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("C0846D11-D402-11D1-823A-0060083316C7")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface AutoFilter
    {
        
        /// <summary>
        /// A parameterless COM call that returns nothing. Any failure from the COM side comes back
        /// as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Apply();
        
        /// <summary>
        /// Read-only property that returns the Filters interface of the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        OWC.Filters Filters
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only property that returns a Range interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        OWC.Range Range
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// Dispatch interface Border 
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("0FB45160-2DE7-11D1-B1CE-00A0C9056619")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface Border
    {
        
        /// <summary>
        /// Color is exposed as separate get and set methods that share one DispId, so COM sees them
        /// as one property. The value travels as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_Color();
        
        /// <summary>
        /// The setter takes the color by ref as a VARIANT, so callers must pass a variable, not a
        /// literal.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void set_Color([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Color);
        
        /// <summary>
        /// The getter returns a VARIANT, while the matching setter takes a LineStyleEnum value, so
        /// the caller has to convert the result back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_LineStyle();
        
        /// <summary>
        /// Shares its DispId with get_LineStyle and takes the typed enum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void set_LineStyle([System.Runtime.InteropServices.InAttribute()] OWC.LineStyleEnum LineStyle);
        
        /// <summary>
        /// Parent is read-only and is marshalled as IDispatch, so the caller gets a late-bound
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        object Parent
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// The Weight getter returns a VARIANT, while its setter takes a LineWeightEnum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_Weight();
        
        /// <summary>
        /// Shares its DispId with get_Weight.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void set_Weight([System.Runtime.InteropServices.InAttribute()] OWC.LineWeightEnum LineWeight);
    }
    
    /// <summary>
    /// Dispatch interface Borders 
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("1F40F4D0-2DE7-11D1-B1CE-00A0C9056619")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface Borders : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Borders repeats Border's Color, LineStyle, Parent and Weight accessors with the same
        /// DispIds, and adds Count, an indexer and enumeration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_Color();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void set_Color([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Color);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_LineStyle();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void set_LineStyle([System.Runtime.InteropServices.InAttribute()] OWC.LineStyleEnum LineStyle);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        object Parent
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_Weight();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void set_Weight([System.Runtime.InteropServices.InAttribute()] OWC.LineWeightEnum LineWeight);
        
        /// <summary>
        /// Read-only count of the border collection.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        int Count
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
            get;
        }
        
        /// <summary>
        /// The default member. It returns a single Border for a VARIANT-marshalled index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        OWC.Border this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index]
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The enumerator DispId lets foreach iterate Border objects through the custom marshaler.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d5" +
            "0a3a")]
        System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// The values are not contiguous: only 0 and 3 are named. Casting 1 or 2 gives an enum value
    /// with no name, and Enum.IsDefined returns false for it.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548870-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartAxisCrossesEnum
    {
        
        /// <summary>
        /// Axis crosses automatically.
        /// </summary>
        chAxisCrossesAutomatic = 0,
        
        /// <summary>
        /// Axis crosses at a custom value.
        /// </summary>
        chAxisCrossesCustom = 3,
    }
    
    /// <summary>
    /// All members are negative and none is 0, so default(ChartAxisPositionEnum) holds a value with
    /// no name. Example: chAxisPositionLeft is -3.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548873-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartAxisPositionEnum
    {
        
        /// <summary>
        /// Top axis.
        /// </summary>
        chAxisPositionTop = -1,
        
        /// <summary>
        /// Bottom axis.
        /// </summary>
        chAxisPositionBottom = -2,
        
        /// <summary>
        /// Left axis.
        /// </summary>
        chAxisPositionLeft = -3,
        
        /// <summary>
        /// Right axis.
        /// </summary>
        chAxisPositionRight = -4,
        
        /// <summary>
        /// Radial axis.
        /// </summary>
        chAxisPositionRadial = -5,
        
        /// <summary>
        /// Circular axis.
        /// </summary>
        chAxisPositionCircular = -6,
    }
    
    /// <summary>
    /// Two values, 0 and 1, so the default of this enum is chCategoryAxis.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548875-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartAxisTypeEnum
    {
        
        /// <summary>
        /// Category axis type.
        /// </summary>
        chCategoryAxis = 0,
        
        /// <summary>
        /// Value axis type.
        /// </summary>
        chValueAxis = 1,
    }
    
    /// <summary>
    /// The default value, 0, is chChartLayoutAutomatic.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C454888F-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartChartLayoutEnum
    {
        
        /// <summary>
        /// Chart is automatically arranged.
        /// </summary>
        chChartLayoutAutomatic = 0,
        
        /// <summary>
        /// Chart has horizontal layout.
        /// </summary>
        chChartLayoutHorizontal = 1,
        
        /// <summary>
        /// Chart has vertical layout.
        /// </summary>
        chChartLayoutVertical = 2,
    }
    
    /// <summary>
    /// Declaration order differs from numeric order. For example, chChartTypeLineStacked is
    /// declared before chChartTypeLineMarkers but has 8 against 7, so (ChartChartTypeEnum)7 is
    /// LineMarkers. The numbers, not the positions, are what reach COM. chChartTypeCombo is -1, and
    /// 0 is chChartTypeColumnClustered.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548884-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartChartTypeEnum
    {
        
        /// <summary>
        /// Combination Chart Type.
        /// </summary>
        chChartTypeCombo = -1,
        
        /// <summary>
        /// Column chart type.
        /// </summary>
        chChartTypeColumnClustered = 0,
        
        /// <summary>
        /// Stacked columns chart type.
        /// </summary>
        chChartTypeColumnStacked = 1,
        
        /// <summary>
        /// 100% stacked columns chart type.
        /// </summary>
        chChartTypeColumnStacked100 = 2,
        
        /// <summary>
        /// Bar chart type.
        /// </summary>
        chChartTypeBarClustered = 3,
        
        /// <summary>
        /// Stacked bars chart type.
        /// </summary>
        chChartTypeBarStacked = 4,
        
        /// <summary>
        /// 100% stacked bars chart type.
        /// </summary>
        chChartTypeBarStacked100 = 5,
        
        /// <summary>
        /// Line chart type.
        /// </summary>
        chChartTypeLine = 6,
        
        /// <summary>
        /// Stacked lines chart type.
        /// </summary>
        chChartTypeLineStacked = 8,
        
        /// <summary>
        /// 100% stacked lines chart type.
        /// </summary>
        chChartTypeLineStacked100 = 10,
        
        /// <summary>
        /// Markers (line) chart type.
        /// </summary>
        chChartTypeLineMarkers = 7,
        
        /// <summary>
        /// Stacked markers (line) chart type.
        /// </summary>
        chChartTypeLineStackedMarkers = 9,
        
        /// <summary>
        /// 100% stacked markers (line) chart type.
        /// </summary>
        chChartTypeLineStacked100Markers = 11,
        
        /// <summary>
        /// Smooth Line chart type.
        /// </summary>
        chChartTypeSmoothLine = 12,
        
        /// <summary>
        /// Stacked smooth lines chart type.
        /// </summary>
        chChartTypeSmoothLineStacked = 14,
        
        /// <summary>
        /// 100% stacked smooth lines chart type.
        /// </summary>
        chChartTypeSmoothLineStacked100 = 16,
        
        /// <summary>
        /// Smooth markers (line) chart type.
        /// </summary>
        chChartTypeSmoothLineMarkers = 13,
        
        /// <summary>
        /// Stacked smooth markers (line) chart type.
        /// </summary>
        chChartTypeSmoothLineStackedMarkers = 15,
        
        /// <summary>
        /// 100% stacked smooth markers (line) chart type.
        /// </summary>
        chChartTypeSmoothLineStacked100Markers = 17,
        
        /// <summary>
        /// Pie chart type.
        /// </summary>
        chChartTypePie = 18,
        
        /// <summary>
        /// Exploded pie chart type.
        /// </summary>
        chChartTypePieExploded = 19,
        
        /// <summary>
        /// Stacked pie chart type.
        /// </summary>
        chChartTypePieStacked = 20,
        
        /// <summary>
        /// Scatter chart type.
        /// </summary>
        chChartTypeScatterMarkers = 21,
        
        /// <summary>
        /// Scatter Line chart type.
        /// </summary>
        chChartTypeScatterLine = 25,
        
        /// <summary>
        /// Scatter Markers (line) chart type.
        /// </summary>
        chChartTypeScatterLineMarkers = 24,
        
        /// <summary>
        /// Scatter line filled chart type.
        /// </summary>
        chChartTypeScatterLineFilled = 26,
        
        /// <summary>
        /// Scatter smooth line chart type.
        /// </summary>
        chChartTypeScatterSmoothLine = 23,
        
        /// <summary>
        /// Scatter smooth markers (line) chart type.
        /// </summary>
        chChartTypeScatterSmoothLineMarkers = 22,
        
        /// <summary>
        /// Bubble chart type.
        /// </summary>
        chChartTypeBubble = 27,
        
        /// <summary>
        /// Bubble chart type with lines.
        /// </summary>
        chChartTypeBubbleLine = 28,
        
        /// <summary>
        /// Area chart type.
        /// </summary>
        chChartTypeArea = 29,
        
        /// <summary>
        /// Stacked area chart type.
        /// </summary>
        chChartTypeAreaStacked = 30,
        
        /// <summary>
        /// 100% stacked area chart type.
        /// </summary>
        chChartTypeAreaStacked100 = 31,
        
        /// <summary>
        /// Doughnut chart type.
        /// </summary>
        chChartTypeDoughnut = 32,
        
        /// <summary>
        /// Exploded doughnut chart type.
        /// </summary>
        chChartTypeDoughnutExploded = 33,
        
        /// <summary>
        /// Radar line chart type.
        /// </summary>
        chChartTypeRadarLine = 34,
        
        /// <summary>
        /// Radar markers (line) chart type.
        /// </summary>
        chChartTypeRadarLineMarkers = 35,
        
        /// <summary>
        /// Radar line filled chart type.
        /// </summary>
        chChartTypeRadarLineFilled = 36,
        
        /// <summary>
        /// Radar smooth line chart type.
        /// </summary>
        chChartTypeRadarSmoothLine = 37,
        
        /// <summary>
        /// Radar smooth markers (line) chart type.
        /// </summary>
        chChartTypeRadarSmoothLineMarkers = 38,
        
        /// <summary>
        /// Stock chart type (High-Low-Close).
        /// </summary>
        chChartTypeStockHLC = 39,
        
        /// <summary>
        /// Stock chart type (Open-High-Low-Close).
        /// </summary>
        chChartTypeStockOHLC = 40,
        
        /// <summary>
        /// Polar markers chart type.
        /// </summary>
        chChartTypePolarMarkers = 41,
        
        /// <summary>
        /// Polar line chart type.
        /// </summary>
        chChartTypePolarLine = 42,
        
        /// <summary>
        /// Polar line markers chart type.
        /// </summary>
        chChartTypePolarLineMarkers = 43,
        
        /// <summary>
        /// Polar smooth line chart type.
        /// </summary>
        chChartTypePolarSmoothLine = 44,
        
        /// <summary>
        /// Polar smooth line markers chart type.
        /// </summary>
        chChartTypePolarSmoothLineMarkers = 45,
    }
    
    /// <summary>
    /// Only the two negative values are named. Other values cast to this enum have no name, and 0
    /// is not a member.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548880-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartColorIndexEnum
    {
        
        /// <summary>
        /// Automatic color.
        /// </summary>
        chColorAutomatic = -1,
        
        /// <summary>
        /// No color.
        /// </summary>
        chColorNone = -2,
    }
    
    /// <summary>
    /// Values 0 to 3 run contiguously, so default gives chDataGroupingFunctionMinimum.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548882-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartDataGroupingFunctionEnum
    {
        
        /// <summary>
        /// Minimum data grouping function.
        /// </summary>
        chDataGroupingFunctionMinimum = 0,
        
        /// <summary>
        /// Maximum data grouping function.
        /// </summary>
        chDataGroupingFunctionMaximum = 1,
        
        /// <summary>
        /// Sum data grouping function.
        /// </summary>
        chDataGroupingFunctionSum = 2,
        
        /// <summary>
        /// Average data grouping function.
        /// </summary>
        chDataGroupingFunctionAverage = 3,
    }
    
    /// <summary>
    /// Contiguous values from 0 to 9, with 0 meaning automatic positioning.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4548878-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartDataLabelPositionEnum
    {
        
        /// <summary>
        /// Automatic positioning of data label.
        /// </summary>
        chLabelPositionAutomatic = 0,
        
        /// <summary>
        /// Positioned in center.
        /// </summary>
        chLabelPositionCenter = 1,
        
        /// <summary>
        /// Positioned inside the end.
        /// </summary>
        chLabelPositionInsideEnd = 2,
        
        /// <summary>
        /// Positioned inside the base.
        /// </summary>
        chLabelPositionInsideBase = 3,
        
        /// <summary>
        /// Positioned outside the end.
        /// </summary>
        chLabelPositionOutsideEnd = 4,
        
        /// <summary>
        /// Positioned outside the base.
        /// </summary>
        chLabelPositionOutsideBase = 5,
        
        /// <summary>
        /// Positioned on the left side.
        /// </summary>
        chLabelPositionLeft = 6,
        
        /// <summary>
        /// Positioned on the right side.
        /// </summary>
        chLabelPositionRight = 7,
        
        /// <summary>
        /// Positioned on the top.
        /// </summary>
        chLabelPositionTop = 8,
        
        /// <summary>
        /// Positioned at the bottom.
        /// </summary>
        chLabelPositionBottom = 9,
    }
    
    /// <summary>
    /// 0 is the unknown or unsupported source type, so an unset value of this enum reads as
    /// unknown.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C454887C-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartDataSourceTypeEnum
    {
        
        /// <summary>
        /// Unknown data source type or unsupported.
        /// </summary>
        chDataSourceTypeUnknown = 0,
        
        /// <summary>
        /// Data source is a Spreadsheet.
        /// </summary>
        chDataSourceTypeSpreadsheet = 1,
        
        /// <summary>
        /// Data source is a Recordset.
        /// </summary>
        chDataSourceTypeRecordset = 2,
        
        /// <summary>
        /// Data source is a Pivotlist.
        /// </summary>
        chDataSourceTypePivotlist = 3,
    }
    
    /// <summary>
    /// Contiguous values from 0 to 11, so default(ChartDimensionsEnum) is chDimSeriesNames.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C29F3C50-3944-11D1-B721-00A0C9056057")]
    public enum ChartDimensionsEnum
    {
        
        /// <summary>
        /// Series Names dimension.
        /// </summary>
        chDimSeriesNames = 0,
        
        /// <summary>
        /// Categories dimension.
        /// </summary>
        chDimCategories = 1,
        
        /// <summary>
        /// Values dimension.
        /// </summary>
        chDimValues = 2,
        
        /// <summary>
        /// Y Values dimension.
        /// </summary>
        chDimYValues = 3,
        
        /// <summary>
        /// X Values dimension.
        /// </summary>
        chDimXValues = 4,
        
        /// <summary>
        /// Open Values dimension.
        /// </summary>
        chDimOpenValues = 5,
        
        /// <summary>
        /// Close Values dimension.
        /// </summary>
        chDimCloseValues = 6,
        
        /// <summary>
        /// High Values dimension.
        /// </summary>
        chDimHighValues = 7,
        
        /// <summary>
        /// Low Values dimension.
        /// </summary>
        chDimLowValues = 8,
        
        /// <summary>
        /// Bubble Values dimension.
        /// </summary>
        chDimBubbleValues = 9,
        
        /// <summary>
        /// R Values dimension.
        /// </summary>
        chDimRValues = 10,
        
        /// <summary>
        /// Theta Values dimension.
        /// </summary>
        chDimThetaValues = 11,
    }
    
    /// <summary>
    /// Values start at 1, so the default 0 is not a named member of this enum.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C454887D-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartEndStyleEnum
    {
        
        /// <summary>
        /// no end styles.
        /// </summary>
        chEndStyleNone = 1,
        
        /// <summary>
        /// cap end styles.
        /// </summary>
        chEndStyleCap = 2,
    }
}
#pragma warning restore 1591
