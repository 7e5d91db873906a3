/*
 * Bridges COM connection-point events from a source object to .NET handlers for four events: band,
 * category and tool selection changes, and errors. The provider holds the source cast to a
 * connection-point container, and it looks up the connection point and creates the helper list
 * only when the first handler is added. Each added handler gets its own sink helper, passed to
 * Advise as the callback object, with the returned cookie stored on that helper. Removing a
 * handler unadvises its helper, and removing the last one releases the connection point so the
 * next add starts over. All add and remove paths lock on the provider instance.
 */
namespace ActiveBar3Library {

    #region ICustomizeListboxEvents_Event EventProvider, ComSourceInterfaces: ActiveBar3Library.ICustomizeListboxEvents_Event
    internal sealed partial class ICustomizeListboxEvents_EventProvider : ICustomizeListboxEvents_Event, System.IDisposable {

        /// <summary>
        /// Set once by the constructor and never cleared here; Init queries it again each time the
        /// connection point has been dropped.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// One entry per added handler across all four events, in add order; null before the first
        /// add and again after the last helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null until the first add, and set back to null together with the helper list, so a null
        /// value is the signal for add to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Builds the event interface id from a fixed 16-byte array with the Guid(byte[])
        /// constructor, asks the container for the matching connection point, and starts an empty
        /// helper list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint;
            System.Guid sqlGuid_1;
            byte[] _1byte_1 = new byte[16];
            _1byte_1[0] = ((byte)(80));
            _1byte_1[1] = ((byte)(129));
            _1byte_1[2] = ((byte)(200));
            _1byte_1[3] = ((byte)(193));
            _1byte_1[4] = ((byte)(170));
            _1byte_1[5] = ((byte)(76));
            _1byte_1[6] = ((byte)(38));
            _1byte_1[7] = ((byte)(73));
            _1byte_1[8] = ((byte)(186));
            _1byte_1[9] = ((byte)(197));
            _1byte_1[10] = ((byte)(30));
            _1byte_1[11] = ((byte)(200));
            _1byte_1[12] = ((byte)(146));
            _1byte_1[13] = ((byte)(247));
            _1byte_1[14] = ((byte)(16));
            _1byte_1[15] = ((byte)(50));
            sqlGuid_1 = new System.Guid(_1byte_1);
            // If the container has no connection point for this id, the failure surfaces as an
            // exception and both fields keep their previous null values.
            m_ConnectionPointContainer.FindConnectionPoint(ref sqlGuid_1, out pConnectionPoint);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pConnectionPoint));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Add and remove for this event are repeated nearly unchanged for the other three; only
        /// the delegate field on the helper differs.
        /// </summary>
        public event ICustomizeListboxEvents_SelChangeBandEventHandler SelChangeBand {

            add {
                lock (this) {
                    // Lazy setup: the connection point is found only when a handler is actually
                    // added, not at construction.
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    // Each subscription gets a separate helper even when the same delegate is
                    // added twice, so two adds need two removes.
                    ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = new ICustomizeListboxEvents_SinkHelper();
                    int cookie = 0;
                    // Advise runs before the helper is stored, so if it throws, the list is left
                    // without the new helper.
                    m_ConnectionPoint.Advise(pMultiSinkHelper, out cookie);
                    pMultiSinkHelper.m_dwCookie = cookie;
                    pMultiSinkHelper.m_SelChangeBandDelegate = value;
                    // The cookie must be kept with the helper because Unadvise needs exactly that
                    // value to detach this one sink.
                    m_aEventSinkHelpers.Add(pMultiSinkHelper);
                }
            }

            // Scans helpers in add order and detaches only the first whose delegate for this event
            // equals the given one; helpers created for other events have this field null and are
            // skipped. Removing a handler that was never added, or removing before any add, does
            // nothing.
            remove {
                lock (this) {
                    if ((m_aEventSinkHelpers != null)) {
                        // The count is read before any removal, so it still counts the helper
                        // being removed when the loop decides whether it was the last one.
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = ((ICustomizeListboxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((pMultiSinkHelper.m_SelChangeBandDelegate != null) 
                                            && (pMultiSinkHelper.m_SelChangeBandDelegate.Equals(value) == true))) {
                                    // The helper leaves the list before Unadvise is called, so if
                                    // Unadvise throws, the list no longer holds it.
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(pMultiSinkHelper.m_dwCookie);
                                    // With count 3, removing one leaves 2 helpers, so the
                                    // connection point stays in use; with count 1, the list is now
                                    // empty.
                                    if ((1 < count)) {
                                        break;
                                    }
                                    else {
                                        // The last helper is gone, so the connection point is
                                        // released and both fields are reset, and the next add
                                        // calls Init again.
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                        break;
                                    }
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same add and remove pattern as the band event, keyed on the category delegate field of
        /// each helper.
        /// </summary>
        public event ICustomizeListboxEvents_SelChangeCategoryEventHandler SelChangeCategory {

            add {
                lock (this) {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = new ICustomizeListboxEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pMultiSinkHelper, out cookie);
                    pMultiSinkHelper.m_dwCookie = cookie;
                    pMultiSinkHelper.m_SelChangeCategoryDelegate = value;
                    m_aEventSinkHelpers.Add(pMultiSinkHelper);
                }
            }

            remove {
                lock (this) {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = ((ICustomizeListboxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((pMultiSinkHelper.m_SelChangeCategoryDelegate != null) 
                                            && (pMultiSinkHelper.m_SelChangeCategoryDelegate.Equals(value) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(pMultiSinkHelper.m_dwCookie);
                                    if ((1 < count)) {
                                        break;
                                    }
                                    else {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                        break;
                                    }
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, keyed on the tool delegate field; a tool handler and a band handler never
        /// match each other on remove.
        /// </summary>
        public event ICustomizeListboxEvents_SelChangeToolEventHandler SelChangeTool {

            add {
                lock (this) {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = new ICustomizeListboxEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pMultiSinkHelper, out cookie);
                    pMultiSinkHelper.m_dwCookie = cookie;
                    pMultiSinkHelper.m_SelChangeToolDelegate = value;
                    m_aEventSinkHelpers.Add(pMultiSinkHelper);
                }
            }

            remove {
                lock (this) {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = ((ICustomizeListboxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((pMultiSinkHelper.m_SelChangeToolDelegate != null) 
                                            && (pMultiSinkHelper.m_SelChangeToolDelegate.Equals(value) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(pMultiSinkHelper.m_dwCookie);
                                    if ((1 < count)) {
                                        break;
                                    }
                                    else {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                        break;
                                    }
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern, keyed on the error delegate field of each helper.
        /// </summary>
        public event ICustomizeListboxEvents_ErrorEventHandler Error {

            add {
                lock (this) {
                    if ((m_ConnectionPoint == null)) {
                        Init();
                    }
                    ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = new ICustomizeListboxEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pMultiSinkHelper, out cookie);
                    pMultiSinkHelper.m_dwCookie = cookie;
                    pMultiSinkHelper.m_ErrorDelegate = value;
                    m_aEventSinkHelpers.Add(pMultiSinkHelper);
                }
            }

            remove {
                lock (this) {
                    if ((m_aEventSinkHelpers != null)) {
                        int count = m_aEventSinkHelpers.Count;
                        int index = 0;
                        if ((0 < count)) {
                            do {
                                ICustomizeListboxEvents_SinkHelper pMultiSinkHelper = ((ICustomizeListboxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                                if (((pMultiSinkHelper.m_ErrorDelegate != null) 
                                            && (pMultiSinkHelper.m_ErrorDelegate.Equals(value) == true))) {
                                    m_aEventSinkHelpers.RemoveAt(index);
                                    m_ConnectionPoint.Unadvise(pMultiSinkHelper.m_dwCookie);
                                    if ((1 < count)) {
                                        break;
                                    }
                                    else {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                        break;
                                    }
                                }
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The callback must implement the connection-point container interface, or the cast
        /// throws; no COM calls are made until a handler is added.
        /// </summary>
        public ICustomizeListboxEvents_EventProvider(object callback) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(callback));
        }

        /// <summary>
        /// Runs the class's Finalize method directly, then tells the garbage collector not to run
        /// the finalizer again for this instance.
        /// </summary>
        public void Dispose() {
            Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    #endregion
}
