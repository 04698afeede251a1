/*
 * Lets .NET code subscribe delegates to a COM object's outgoing event interface by mapping
 * fourteen pairs of add and remove methods onto one connection point. The constructor only stores
 * the container. The first add runs Init, which looks up the connection point and creates the
 * shared helper list. Each add creates an INestingExtensionEvents_SinkHelper, registers it with
 * Advise, stores the returned cookie and one delegate in it, and appends it to the list; each
 * remove finds the first helper holding an equal delegate of its kind, unadvises it by cookie and
 * drops it. When the last helper of any kind goes, the connection point is released and both
 * fields return to null, so a later add starts over with Init.
 */
namespace ACAMNESTLib {
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    
    
    internal sealed partial class INestingExtensionEvents_EventProvider : INestingExtensionEvents_Event, System.IDisposable {
        
        // IConnectionPointContainer object.
        private IConnectionPointContainer m_ConnectionPointContainer;
        
        // Array object who stores all of the event handlers that have been
        // added (+=) for this connection point.
        private ArrayList m_aEventSinkHelpers;
        
        // The connection point object we will be working off of
        private IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs lazily from an add, either the first one or the first one after every helper was
        /// removed, and always under that add's lock. It asks the container for the connection
        /// point of the event interface and starts a fresh, empty helper list.
        /// </summary>
        private void Init() {
            IConnectionPoint pCP = null;
            // The 16 bytes build the Guid passed by reference to FindConnectionPoint, which
            // selects the outgoing interface the connection point serves. Every sink helper
            // advised later must implement that interface for Advise to accept it.
            System.Guid CLSID_Event = new System.Guid(new byte[] {
                        146,
                        147,
                        51,
                        242,
                        67,
                        219,
                        108,
                        75,
                        149,
                        207,
                        214,
                        123,
                        81,
                        181,
                        119,
                        175});
            // This ComTypes declaration has no return value, so a container with no matching
            // connection point reports the failure by throwing. In that case m_ConnectionPoint
            // stays null, the calling add fails before any helper is created, and the next add
            // tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref CLSID_Event, out pCP);
            m_ConnectionPoint = ((IConnectionPoint)(pCP));
            // The list is created here rather than in the constructor because removing the last
            // helper sets it to null. Recreating it on each Init keeps the list non-null whenever
            // the connection point is.
            m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Subscribes a handler for the ExtensionName event. A handler added twice gets two helpers
        /// and two cookies, so it takes two remove calls to clear. A null handler still gets a
        /// helper and a cookie, but no remove call can match it later because the remove methods
        /// skip null delegates.
        /// </summary>
        public void add_ExtensionName(INestingExtensionEvents_ExtensionNameEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            // entered starts false and is set only once the monitor is actually taken, so the
            // finally block exits the monitor only when this call owns it.
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                // Null means either that no add has happened yet or that the last remove released
                // the connection point. Both cases need Init before Advise.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                // Advise registers the new helper as a sink with the COM source and returns a
                // cookie, which is the only handle for disconnecting it later. If Advise throws,
                // the helper is never stored and the list is unchanged.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                // The cookie is kept on the helper because remove has no other way to map a
                // delegate back to its connection. Unadvise needs this exact value.
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ExtensionNameDelegate = handler;
                // The helper is appended only after Advise succeeded, so every entry in the list
                // has a cookie from the connection point.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Unsubscribes one ExtensionName handler. The loop stops at the first helper whose
        /// ExtensionName delegate equals the given one, so for a handler added twice only one
        /// registration is removed per call. A handler that was never added, or a call made while
        /// the list is null, changes nothing.
        /// </summary>
        public void remove_ExtensionName(INestingExtensionEvents_ExtensionNameEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                // Null here means that no add has happened since construction or that the last
                // helper was already removed, so there is nothing to unadvise.
                if ((m_aEventSinkHelpers != null)) {
                    // count is read once before the loop. Each matching branch breaks right after
                    // RemoveAt, so the indexes shifted by the removal are never visited.
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        // Helpers registered for other events have null in this field, so the null
                        // test skips them and avoids calling Equals on null. Equals compares
                        // target and method, so a new delegate built from the same method and
                        // object still matches.
                        if (((sinkHelper.m_ExtensionNameDelegate != null) 
                                    && sinkHelper.m_ExtensionNameDelegate.Equals(handler))) {
                            // The helper is taken out of the list before Unadvise is called, so
                            // the entry is gone even if Unadvise throws.
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count is the list size before the removal. With three helpers, count
                            // is 3: one is removed, two remain, and the loop ends here with the
                            // connection point kept. With one helper, count is 1: the list becomes
                            // empty and the lines below release the connection point.
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // Clearing both fields returns the object to its state before the
                            // first add. The next add sees a null connection point and calls Init,
                            // which looks the connection point up again and creates a new list.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionHeading handler through the same connection point and list used
        /// by every other event kind. Its helper carries only the GetExtensionHeading delegate,
        /// which the remove methods of other kinds skip.
        /// </summary>
        public void add_GetExtensionHeading(INestingExtensionEvents_GetExtensionHeadingEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                // Each add advises a separate helper, so the COM source holds one connection per
                // subscribed handler rather than one per event kind.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_GetExtensionHeadingDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first helper whose GetExtensionHeading delegate equals the handler. Because
        /// the list mixes all kinds, the count test below counts helpers of every kind: removing
        /// the last GetExtensionHeading handler keeps the connection point alive while handlers of
        /// other kinds remain.
        /// </summary>
        public void remove_GetExtensionHeading(INestingExtensionEvents_GetExtensionHeadingEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionHeadingDelegate != null) 
                                    && sinkHelper.m_GetExtensionHeadingDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: one ExtensionName helper and one GetExtensionHeading helper
                            // give count 2. Removing the heading handler breaks here, and the
                            // ExtensionName helper stays advised on the same connection point.
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // Reached only when the removed helper was the sole entry, so no other
                            // cookie is still advised on the connection point that was just
                            // released.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionCount handler. The lock taken below serializes it with every
        /// other add and remove, because they all share the same list and connection point.
        /// </summary>
        public void add_GetExtensionCount(INestingExtensionEvents_GetExtensionCountEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                // If this is the first subscription of any kind, Init runs here; otherwise the
                // existing connection point is reused.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_GetExtensionCountDelegate = handler;
                // After this the list has grown by exactly one entry. The list size, not the
                // number of GetExtensionCount handlers, decides when remove releases the
                // connection point.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionCount registration. The lock is taken with the overload that
        /// sets entered, so the finally block exits only a monitor this call actually holds.
        /// </summary>
        public void remove_GetExtensionCount(INestingExtensionEvents_GetExtensionCountEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                // The list is null only when the connection point is also null, so this test also
                // keeps Unadvise from being called on a null connection point.
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionCountDelegate != null) 
                                    && sinkHelper.m_GetExtensionCountDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise uses the cookie saved by the matching add. After this call
                            // the COM source no longer calls back into that helper.
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // A wrapper whose references were all released cannot be called again,
                            // so the field is cleared at once and the next add gets a fresh one
                            // from Init.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionText handler. Example: after three adds of any kinds the list
        /// holds three helpers, each with its own cookie from Advise.
        /// </summary>
        public void add_GetExtensionText(INestingExtensionEvents_GetExtensionTextEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                // The out cookie overwrites the zero assigned just above; the zero is only an
                // initial value for the local.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_GetExtensionTextDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionText registration. The handler must equal one passed to
        /// add_GetExtensionText: a delegate added under another event is stored in a different
        /// field and is not matched here.
        /// </summary>
        public void remove_GetExtensionText(INestingExtensionEvents_GetExtensionTextEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        // Helpers are searched in add order, so among equal handlers the earliest
                        // registration is the one removed.
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionTextDelegate != null) 
                                    && sinkHelper.m_GetExtensionTextDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Two or more entries before the removal mean at least one helper is
                            // still advised, so the connection point is kept.
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionState handler. A failure in Init or Advise propagates to the
        /// caller after the finally block releases the lock, and no helper is added.
        /// </summary>
        public void add_GetExtensionState(INestingExtensionEvents_GetExtensionStateEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only the GetExtensionState field is set on this helper, which lets
                // remove_GetExtensionState tell its helpers apart from those of other kinds in the
                // shared list.
                sinkHelper.m_GetExtensionStateDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionState registration. Called with a handler that is not present,
        /// it walks the whole list and returns without changing anything.
        /// </summary>
        public void remove_GetExtensionState(INestingExtensionEvents_GetExtensionStateEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionStateDelegate != null) 
                                    && sinkHelper.m_GetExtensionStateDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            // From here on, remove calls of any kind find a null list and do
                            // nothing until an add runs Init again.
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a SetExtensionState handler. It is kept in its own delegate field, separate
        /// from GetExtensionState, and only remove_SetExtensionState removes it.
        /// </summary>
        public void add_SetExtensionState(INestingExtensionEvents_SetExtensionStateEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                // Advise takes the helper object itself, and the connection point holds a
                // reference to it until Unadvise is called with the cookie stored below.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SetExtensionStateDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one SetExtensionState registration, using the same first-match rule as the other
        /// remove methods.
        /// </summary>
        public void remove_SetExtensionState(INestingExtensionEvents_SetExtensionStateEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_SetExtensionStateDelegate != null) 
                                    && sinkHelper.m_SetExtensionStateDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            // Example: a SetExtensionState handler added twice, with nothing else
                            // subscribed, gives two helpers. The first remove call drops the
                            // earlier helper and breaks because count was 2; the second call drops
                            // the other helper and, with count 1, releases the connection point.
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionEnabled handler. On success, like every add, it leaves
        /// m_ConnectionPoint and the list both non-null.
        /// </summary>
        public void add_GetExtensionEnabled(INestingExtensionEvents_GetExtensionEnabledEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The handler is stored on its own helper rather than combined into a multicast
                // delegate, so each subscription can be removed individually through its own
                // cookie.
                sinkHelper.m_GetExtensionEnabledDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionEnabled registration. The lock on this keeps a concurrent add
        /// from appending while the list is scanned and RemoveAt shifts its indexes.
        /// </summary>
        public void remove_GetExtensionEnabled(INestingExtensionEvents_GetExtensionEnabledEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionEnabledDelegate != null) 
                                    && sinkHelper.m_GetExtensionEnabledDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // The release and the clearing of the fields happen inside the lock,
                            // so no concurrent add can pick up the released connection point
                            // before it is nulled.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionDefaultConfig handler. The first add of any kind, after
        /// construction or after full removal, pays for the FindConnectionPoint lookup in Init.
        /// </summary>
        public void add_GetExtensionDefaultConfig(INestingExtensionEvents_GetExtensionDefaultConfigEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Setting this field is what makes the helper findable by
                // remove_GetExtensionDefaultConfig; all the helper's other delegate fields are
                // left unset by this method.
                sinkHelper.m_GetExtensionDefaultConfigDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionDefaultConfig registration; handlers of other kinds in the list
        /// are passed over by the null test on this field.
        /// </summary>
        public void remove_GetExtensionDefaultConfig(INestingExtensionEvents_GetExtensionDefaultConfigEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionDefaultConfigDelegate != null) 
                                    && sinkHelper.m_GetExtensionDefaultConfigDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // When other helpers of any kind remain, the method returns here and
                            // the connection point is left untouched for them.
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionSaveConfig handler, following the same sequence as every add:
        /// lock, run Init if needed, Advise, store cookie and delegate, append.
        /// </summary>
        public void add_GetExtensionSaveConfig(INestingExtensionEvents_GetExtensionSaveConfigEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                // Advise happens under the lock, so the cookie and the list append become visible
                // to remove calls together.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_GetExtensionSaveConfigDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionSaveConfig registration; equality is by delegate value, so the
        /// exact instance passed to add is not required.
        /// </summary>
        public void remove_GetExtensionSaveConfig(INestingExtensionEvents_GetExtensionSaveConfigEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionSaveConfigDelegate != null) 
                                    && sinkHelper.m_GetExtensionSaveConfigDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // After the release, no helper can be in the list and no cookie is
                            // outstanding, so dropping the list loses nothing.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a ConfigListExtension handler. Like the other adds, it gives no way to detect
        /// duplicates; each call simply adds another helper.
        /// </summary>
        public void add_ConfigListExtension(INestingExtensionEvents_ConfigListExtensionEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The ConfigListExtension field is the one remove_ConfigListExtension checks, so
                // the pairing between add and remove rests on using the same field in both.
                sinkHelper.m_ConfigListExtensionDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one ConfigListExtension registration; if the list holds only helpers of other
        /// kinds, the loop finds no match and nothing changes.
        /// </summary>
        public void remove_ConfigListExtension(INestingExtensionEvents_ConfigListExtensionEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_ConfigListExtensionDelegate != null) 
                                    && sinkHelper.m_ConfigListExtensionDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: one ConfigListExtension helper and four helpers of other
                            // kinds give count 5, so removing it breaks here with four helpers
                            // still advised.
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a ConfigPartExtension handler on the shared connection point; the lock is
        /// released in finally even if Advise throws.
        /// </summary>
        public void add_ConfigPartExtension(INestingExtensionEvents_ConfigPartExtensionEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only this delegate field is filled, so remove methods for every other kind skip
                // this helper.
                sinkHelper.m_ConfigPartExtensionDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one ConfigPartExtension registration, first match in add order.
        /// </summary>
        public void remove_ConfigPartExtension(INestingExtensionEvents_ConfigPartExtensionEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_ConfigPartExtensionDelegate != null) 
                                    && sinkHelper.m_ConfigPartExtensionDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            // The connection for this handler is cut before the count test, so it
                            // is unadvised whether or not the connection point is then released.
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a GetExtensionType handler; the helper is created fresh on each call, never
        /// reused from the list.
        /// </summary>
        public void add_GetExtensionType(INestingExtensionEvents_GetExtensionTypeEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // After Advise has given the cookie, the delegate goes into the GetExtensionType
                // field, where remove_GetExtensionType looks for it.
                sinkHelper.m_GetExtensionTypeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one GetExtensionType registration; with the list null, for example after all
        /// handlers were removed, it returns at once.
        /// </summary>
        public void remove_GetExtensionType(INestingExtensionEvents_GetExtensionTypeEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_GetExtensionTypeDelegate != null) 
                                    && sinkHelper.m_GetExtensionTypeDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // Clearing this field makes the next add of any kind run Init before
                            // advising, instead of using the released wrapper.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a HasUserConfig handler; each call adds exactly one helper and one advised
        /// connection on success.
        /// </summary>
        public void add_HasUserConfig(INestingExtensionEvents_HasUserConfigEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The HasUserConfig field identifies this helper's kind for remove_HasUserConfig;
                // a null handler would leave it null and unmatched.
                sinkHelper.m_HasUserConfigDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one HasUserConfig registration; the shared count decides release, so this may or
        /// may not release the connection point depending on other kinds still subscribed.
        /// </summary>
        public void remove_HasUserConfig(INestingExtensionEvents_HasUserConfigEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_HasUserConfigDelegate != null) 
                                    && sinkHelper.m_HasUserConfigDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: count 1 here means this HasUserConfig helper was the only
                            // entry of any kind, so execution falls through to the release below.
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a ShowUserConfig handler; a call to it after everything was removed re-runs
        /// Init and starts a new list.
        /// </summary>
        public void add_ShowUserConfig(INestingExtensionEvents_ShowUserConfigEventHandler handler) {
            INestingExtensionEvents_SinkHelper sinkHelper;
            int cookie;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                sinkHelper = new INestingExtensionEvents_SinkHelper();
                cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Stored in the ShowUserConfig field, which only remove_ShowUserConfig checks.
                sinkHelper.m_ShowUserConfigDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one ShowUserConfig registration, using the same first-match rule, count test and
        /// release as every other remove method.
        /// </summary>
        public void remove_ShowUserConfig(INestingExtensionEvents_ShowUserConfigEventHandler handler) {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_aEventSinkHelpers != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_ShowUserConfigDelegate != null) 
                                    && sinkHelper.m_ShowUserConfigDelegate.Equals(handler))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            // This equates to a call to Marshal.FinalReleaseComObject
                            // because the Object will never be null in this case.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            // The connection point and the list are both nulled here, matching the
                            // state Init expects when the next add arrives.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Only stores the container cast to IConnectionPointContainer; no COM connection is made
        /// until the first add. A container lacking the interface makes the cast throw here, while
        /// a null container passes the cast and fails only when Init uses it.
        /// </summary>
        public INestingExtensionEvents_EventProvider(object container) {
            m_ConnectionPointContainer = ((IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Runs this class's Finalize method directly and then tells the garbage collector not to
        /// call the finalizer again for this object, so that cleanup runs at Dispose time and not a
        /// second time during collection.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
