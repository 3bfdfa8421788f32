/*
 * Bridges COM events from a data source control and a web chart into .NET delegates. The sink
 * helper classes implement the COM event interfaces, and each callback passes its argument on to
 * the matching delegate field when that field is set. The event provider wraps an object cast to a
 * COM connection point container. The first add of any of its nine events looks up one connection
 * point. Every add then advises a new sink helper holding only that handler, and keeps the helper
 * and its cookie in a list shared by all nine events; a remove unadvises the matching helper, and
 * removing the last one releases the connection point.
 */
[assembly: System.Reflection.AssemblyVersionAttribute("1.0.0.0")]
[assembly: System.Runtime.InteropServices.GuidAttribute("053a1f05-21a4-44fd-8c2d-3ab7b9f0133f")]
[module: System.Security.UnverifiableCodeAttribute()]

namespace OWC {
    #pragma warning disable 1591
    
    /// <summary>
    /// ClassInterfaceType.None stops the runtime from making a class interface, so COM sees this
    /// helper only through the _DataSourceControlEvent interface it implements. FHidden hides the
    /// type from type library browsers.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _DataSourceControlEvent_SinkHelper : _DataSourceControlEvent {
        
        /// <summary>
        /// The provider sets exactly one of these nine delegate fields on each helper it creates,
        /// matching the event that was subscribed to. The other eight stay null, so their callbacks
        /// on this helper do nothing.
        /// </summary>
        public _DataSourceControlEvent_CurrentEventHandler m_CurrentDelegate;
        
        public _DataSourceControlEvent_BeforeExpandEventHandler m_BeforeExpandDelegate;
        
        public _DataSourceControlEvent_BeforeCollapseEventHandler m_BeforeCollapseDelegate;
        
        public _DataSourceControlEvent_BeforeFirstPageEventHandler m_BeforeFirstPageDelegate;
        
        public _DataSourceControlEvent_BeforePreviousPageEventHandler m_BeforePreviousPageDelegate;
        
        public _DataSourceControlEvent_BeforeNextPageEventHandler m_BeforeNextPageDelegate;
        
        public _DataSourceControlEvent_BeforeLastPageEventHandler m_BeforeLastPageDelegate;
        
        public _DataSourceControlEvent_DataErrorEventHandler m_DataErrorDelegate;
        
        public _DataSourceControlEvent_DataPageCompleteEventHandler m_DataPageCompleteDelegate;
        
        /// <summary>
        /// Holds the cookie returned by IConnectionPoint.Advise. The provider's remove accessor
        /// passes it to Unadvise to end this one connection without touching the others on the same
        /// connection point.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Called by the COM source through the event interface. The DSCEventInfo argument is
        /// passed on unchanged to the stored handler; with no handler set, the call returns without
        /// effect.
        /// </summary>
        public void Current(DSCEventInfo a) {
            if ((this.m_CurrentDelegate != null)) {
                m_CurrentDelegate(a);
                return;
            }
        }
        
        /// <summary>
        /// Like Current, this does nothing unless the provider stored a BeforeExpand handler on
        /// this particular helper.
        /// </summary>
        public void BeforeExpand(DSCEventInfo a) {
            if ((this.m_BeforeExpandDelegate != null)) {
                m_BeforeExpandDelegate(a);
                return;
            }
        }
        
        public void BeforeCollapse(DSCEventInfo a) {
            if ((this.m_BeforeCollapseDelegate != null)) {
                m_BeforeCollapseDelegate(a);
                return;
            }
        }
        
        public void BeforeFirstPage(DSCEventInfo a) {
            if ((this.m_BeforeFirstPageDelegate != null)) {
                m_BeforeFirstPageDelegate(a);
                return;
            }
        }
        
        public void BeforePreviousPage(DSCEventInfo a) {
            if ((this.m_BeforePreviousPageDelegate != null)) {
                m_BeforePreviousPageDelegate(a);
                return;
            }
        }
        
        public void BeforeNextPage(DSCEventInfo a) {
            if ((this.m_BeforeNextPageDelegate != null)) {
                m_BeforeNextPageDelegate(a);
                return;
            }
        }
        
        public void BeforeLastPage(DSCEventInfo a) {
            if ((this.m_BeforeLastPageDelegate != null)) {
                m_BeforeLastPageDelegate(a);
                return;
            }
        }
        
        /// <summary>
        /// A DataError raised by the source reaches .NET code only through helpers whose
        /// m_DataErrorDelegate was set by the DataError add accessor.
        /// </summary>
        public void DataError(DSCEventInfo a) {
            if ((this.m_DataErrorDelegate != null)) {
                m_DataErrorDelegate(a);
                return;
            }
        }
        
        /// <summary>
        /// Exceptions thrown by the handler are not caught here, so they propagate back into the
        /// COM call that raised DataPageComplete.
        /// </summary>
        public void DataPageComplete(DSCEventInfo a) {
            if ((this.m_DataPageCompleteDelegate != null)) {
                m_DataPageCompleteDelegate(a);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so helpers are created only inside this assembly, in practice by the
        /// provider's add accessors. Every field starts at zero or null, and the provider fills in
        /// the cookie and one delegate right after Advise.
        /// </summary>
        internal _DataSourceControlEvent_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_CurrentDelegate = null;
            this.m_BeforeExpandDelegate = null;
            this.m_BeforeCollapseDelegate = null;
            this.m_BeforeFirstPageDelegate = null;
            this.m_BeforePreviousPageDelegate = null;
            this.m_BeforeNextPageDelegate = null;
            this.m_BeforeLastPageDelegate = null;
            this.m_DataErrorDelegate = null;
            this.m_DataPageCompleteDelegate = null;
        }
    }
    
    /// <summary>
    ///Implémentation Event d'interface _DataSourceControlEvent</summary>
    internal sealed partial class _DataSourceControlEvent_EventProvider : _DataSourceControlEvent_Event, System.IDisposable {
        
        /// <summary>
        /// Set once in the constructor from the object passed in. Init asks it for the connection
        /// point, and it stays in place after the connection point is released, so Init can run
        /// again later.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One entry per live subscription across all nine events, in the order the handlers were
        /// added. It is null before the first add and again after the last helper has been removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until the first add and again after the last remove. Each add accessor checks it to
        /// decide whether Init must run first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point for the event interface named by the GUID below and
        /// creates a fresh, empty helper list. Add accessors call it only while holding the monitor
        /// and only when m_ConnectionPoint is null.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pointVar = null;
            // The sixteen bytes are passed to the Guid byte-array constructor exactly as listed,
            // giving the interface identifier that FindConnectionPoint looks up.
            System.Guid tempGuid = new System.Guid(new byte[] {
                        1, 
                        61, 
                        106, 
                        63, 
                        142, 
                        119, 
                        209, 
                        17, 
                        160, 
                        117, 
                        0, 
                        96, 
                        8, 
                        25, 
                        124, 
                        101});
            // The connection point comes back through the out parameter. If the container does not
            // support the interface, the failure surfaces as an exception inside the calling add
            // accessor, m_ConnectionPoint stays null, and the finally there still releases the
            // lock.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out pointVar);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pointVar));
            // A new list is created on every Init, so a provider that has been torn down by
            // removing its last helper starts again from an empty list.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribing creates a new helper per handler instead of combining delegates. Each .NET
        /// handler therefore holds its own COM connection and its own cookie.
        /// </summary>
        public event _DataSourceControlEvent_CurrentEventHandler Current {
            add {
                // All add and remove accessors of this class lock on the same provider instance.
                // Subscriptions to different events are therefore serialised, which protects the
                // shared list and connection point.
                System.Threading.Monitor.Enter(this);
                try {
                    // Lazy start: the COM connection point is looked up only when the first
                    // handler of any event is added, or after a remove has released it.
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    // The fresh helper has every delegate null until this handler is stored in it.
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    // Advise gives the helper to the COM source and returns the cookie for this
                    // connection. The delegate is stored only afterwards, so a callback arriving
                    // in between finds the field null and is ignored. If Advise throws, the helper
                    // never reaches the list and the finally still exits the monitor.
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    // The cookie is kept on the helper itself so that remove can find it from the
                    // list entry.
                    helper.m_dwCookie = cookie;
                    helper.m_CurrentDelegate = value;
                    // Adding the same handler twice gives two helpers and two connections, so the
                    // handler runs twice per event until it has been removed twice.
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Removes at most one subscription per call: the first helper in list order whose
            // Current delegate equals the handler.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    // The list is null before any add and after the last helper is gone; then
                    // remove does nothing. Removing a handler that was never added also changes
                    // nothing, because the loop ends without a match.
                    if ((m_aEventSinkHelpers != null)) {
                        // count is read before any removal and is used both as the loop bound and
                        // to decide whether this is the last helper.
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                // Matching uses Delegate.Equals, so only a delegate with the same
                                // target and method matches. Helpers made for the other eight
                                // events have this field null and are skipped.
                                if (((tempsinkHelper.m_CurrentDelegate != null) 
                                            && tempsinkHelper.m_CurrentDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    // Unadvise ends only this helper's connection, found by its
                                    // stored cookie. Other helpers on the same connection point
                                    // keep receiving callbacks.
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    // count is the size before RemoveAt. With count 3 the list
                                    // drops to 2 and the connection point stays open. With count 1
                                    // the list is now empty and control falls to the teardown. The
                                    // count includes helpers of every event: one Current and one
                                    // DataError subscriber give count 2, so removing Current keeps
                                    // the connection point.
                                    if ((count > 1)) {
                                        break;
                                    }
                                    // Releasing the wrapper and nulling both fields puts the
                                    // provider back to its starting state. The next add sees
                                    // m_ConnectionPoint null and runs Init again, which builds a
                                    // new list.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                // The do-while runs only because count is known to be above zero.
                                // Each entry is visited at most once, and the loop ends after a
                                // match or after the last index.
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Uses the same add and remove scheme as Current. The helper carries the handler in
        /// m_BeforeExpandDelegate, so only BeforeExpand calls from the source reach it.
        /// </summary>
        public event _DataSourceControlEvent_BeforeExpandEventHandler BeforeExpand {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_BeforeExpandDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Example: the list holds [Current helper, BeforeExpand helper], so count is 2. Index
            // 0 is skipped because its BeforeExpand field is null. Index 1 matches, is removed and
            // unadvised, and the loop breaks with the connection point kept because count was
            // above 1.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_BeforeExpandDelegate != null) 
                                            && tempsinkHelper.m_BeforeExpandDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Two BeforeCollapse handlers mean two helpers, two Advise calls and two cookies on the
        /// single connection point. Removing one leaves the other connected.
        /// </summary>
        public event _DataSourceControlEvent_BeforeCollapseEventHandler BeforeCollapse {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_BeforeCollapseDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // If this handler's helper is the only entry left (count 1), removing it also releases
            // the connection point shared with every other event of this provider.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_BeforeCollapseDelegate != null) 
                                            && tempsinkHelper.m_BeforeCollapseDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// The handler lands in m_BeforeFirstPageDelegate of its own helper. That helper's other
        /// eight callbacks stay inert.
        /// </summary>
        public event _DataSourceControlEvent_BeforeFirstPageEventHandler BeforeFirstPage {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_BeforeFirstPageDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Fields of other events are never compared here. A delegate also subscribed to
            // BeforeNextPage keeps that subscription when it is removed from BeforeFirstPage.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_BeforeFirstPageDelegate != null) 
                                            && tempsinkHelper.m_BeforeFirstPageDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Init runs here only if no subscription of any event is live, for example when this is
        /// the first handler ever added to the provider.
        /// </summary>
        public event _DataSourceControlEvent_BeforePreviousPageEventHandler BeforePreviousPage {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_BeforePreviousPageDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Matching follows list order, so with two equal BeforePreviousPage handlers the
            // earlier-added helper is unadvised first.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_BeforePreviousPageDelegate != null) 
                                            && tempsinkHelper.m_BeforePreviousPageDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Like the other add accessors, this holds the monitor across Init and Advise, so a
        /// concurrent remove cannot release the connection point between the lookup and the
        /// registration.
        /// </summary>
        public event _DataSourceControlEvent_BeforeNextPageEventHandler BeforeNextPage {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_BeforeNextPageDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // A failing Unadvise throws after the helper has already left the list, and the
            // finally still releases the lock.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_BeforeNextPageDelegate != null) 
                                            && tempsinkHelper.m_BeforeNextPageDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// The handler receives the DSCEventInfo passed by the source's BeforeLastPage call through
        /// its helper's BeforeLastPage method.
        /// </summary>
        public event _DataSourceControlEvent_BeforeLastPageEventHandler BeforeLastPage {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_BeforeLastPageDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Returns without effect when the list is null, which is the case before any add and
            // after the last remove.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_BeforeLastPageDelegate != null) 
                                            && tempsinkHelper.m_BeforeLastPageDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// DataError subscriptions share the helper list and connection point with the eight
        /// navigation and paging events, so they count toward keeping the connection point alive.
        /// </summary>
        public event _DataSourceControlEvent_DataErrorEventHandler DataError {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_DataErrorDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Worked case: with one DataError helper and nothing else, count is 1. The helper is
            // removed and unadvised, the connection point is released, and both fields become
            // null.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_DataErrorDelegate != null) 
                                            && tempsinkHelper.m_DataErrorDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Each DataPageComplete subscriber gets its own advised helper, so the source calls
        /// DataPageComplete once per subscriber helper.
        /// </summary>
        public event _DataSourceControlEvent_DataPageCompleteEventHandler DataPageComplete {
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    _DataSourceControlEvent_SinkHelper helper = new _DataSourceControlEvent_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_DataPageCompleteDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // The same single-match removal as the other events, comparing only
            // m_DataPageCompleteDelegate.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                _DataSourceControlEvent_SinkHelper tempsinkHelper = ((_DataSourceControlEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((tempsinkHelper.m_DataPageCompleteDelegate != null) 
                                            && tempsinkHelper.m_DataPageCompleteDelegate.Equals(value))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(tempsinkHelper.m_dwCookie);
                                    if ((count > 1)) {
                                        break;
                                    }
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// The cast requires the object to implement IConnectionPointContainer; for a COM object
        /// this is an interface query, and an object without it throws InvalidCastException here.
        /// No connection is made until the first handler is added.
        /// </summary>
        public _DataSourceControlEvent_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            // Object.Finalize is fetched by reflection and invoked on this instance. The invoke
            // dispatches virtually, so any finalizer override the class has runs now.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Tells the collector not to run the finalizer again later, since it has already been
            // run by the line above.
            System.GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Same COM exposure as the data source sink: no class interface, hidden from type library
    /// browsers, reachable only through IWebChartEvents.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class IWebChartEvents_SinkHelper : IWebChartEvents {
        
        /// <summary>
        /// As with the data source sink, each field holds the handler for one chart event, and a
        /// null field turns that callback into a no-op.
        /// </summary>
        public IWebChartEvents_DataSetChangeEventHandler m_DataSetChangeDelegate;
        
        public IWebChartEvents_DblClickEventHandler m_DblClickDelegate;
        
        public IWebChartEvents_ClickEventHandler m_ClickDelegate;
        
        public IWebChartEvents_KeyDownEventHandler m_KeyDownDelegate;
        
        public IWebChartEvents_KeyPressEventHandler m_KeyPressDelegate;
        
        public IWebChartEvents_KeyUpEventHandler m_KeyUpDelegate;
        
        public IWebChartEvents_MouseDownEventHandler m_MouseDownDelegate;
        
        public IWebChartEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        
        public IWebChartEvents_MouseUpEventHandler m_MouseUpDelegate;
        
        public IWebChartEvents_SelectionChangeEventHandler m_SelectionChangeDelegate;
        
        /// <summary>
        /// Holds an Advise cookie for this helper's connection, starting at zero from the
        /// constructor.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// DataSetChange carries no event data, so the handler is invoked with no arguments.
        /// </summary>
        public void DataSetChange() {
            if ((this.m_DataSetChangeDelegate != null)) {
                m_DataSetChangeDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Mouse and keyboard callbacks from DblClick through MouseUp each pass the
        /// WCChartEventInfo they receive straight to their handler.
        /// </summary>
        public void DblClick(WCChartEventInfo a) {
            if ((this.m_DblClickDelegate != null)) {
                m_DblClickDelegate(a);
                return;
            }
        }
        
        public void Click(WCChartEventInfo a) {
            if ((this.m_ClickDelegate != null)) {
                m_ClickDelegate(a);
                return;
            }
        }
        
        public void KeyDown(WCChartEventInfo a) {
            if ((this.m_KeyDownDelegate != null)) {
                m_KeyDownDelegate(a);
                return;
            }
        }
        
        public void KeyPress(WCChartEventInfo a) {
            if ((this.m_KeyPressDelegate != null)) {
                m_KeyPressDelegate(a);
                return;
            }
        }
        
        public void KeyUp(WCChartEventInfo a) {
            if ((this.m_KeyUpDelegate != null)) {
                m_KeyUpDelegate(a);
                return;
            }
        }
        
        public void MouseDown(WCChartEventInfo a) {
            if ((this.m_MouseDownDelegate != null)) {
                m_MouseDownDelegate(a);
                return;
            }
        }
        
        public void MouseMove(WCChartEventInfo a) {
            if ((this.m_MouseMoveDelegate != null)) {
                m_MouseMoveDelegate(a);
                return;
            }
        }
        
        public void MouseUp(WCChartEventInfo a) {
            if ((this.m_MouseUpDelegate != null)) {
                m_MouseUpDelegate(a);
                return;
            }
        }
        
        /// <summary>
        /// Like DataSetChange, SelectionChange takes no argument and simply invokes its handler
        /// when one is set.
        /// </summary>
        public void SelectionChange() {
            if ((this.m_SelectionChangeDelegate != null)) {
                m_SelectionChangeDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Internal constructor that zeroes the cookie and clears all ten chart delegates, so a new
        /// helper ignores every callback until a handler is assigned.
        /// </summary>
        internal IWebChartEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_DataSetChangeDelegate = null;
            this.m_DblClickDelegate = null;
            this.m_ClickDelegate = null;
            this.m_KeyDownDelegate = null;
            this.m_KeyPressDelegate = null;
            this.m_KeyUpDelegate = null;
            this.m_MouseDownDelegate = null;
            this.m_MouseMoveDelegate = null;
            this.m_MouseUpDelegate = null;
            this.m_SelectionChangeDelegate = null;
        }
    }
    #pragma warning restore 1591
}
