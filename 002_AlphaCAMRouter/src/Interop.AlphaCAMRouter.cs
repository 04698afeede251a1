/*
 * Bridges the host's COM connection-point events to .NET delegates. Each add_ method subscribes
 * one handler by advising a fresh sink helper on a connection point. Each remove_ method finds
 * that helper, unadvises it and drops it. Every event kind shares one connection point and one
 * list of sink helpers. Init finds the point lazily, from the container passed to the constructor,
 * on the first add of any event; the removal that empties the list releases the point and clears
 * both fields. Every add and remove runs under lock(this), so the list, the point and their null
 * state change together.
 */
#pragma warning disable 1591

namespace AlphaCAMRouter {
    
    
    /// <summary>
    /// DispInterface IAddInPostInterfaceEvents_Event wrapper class
    /// </summary>
    internal sealed partial class IAddInPostInterfaceEvents_EventProvider : IAddInPostInterfaceEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Source of the connection point, set once by the constructor from the object it is given;
        /// Init queries it each time the connection point has to be found again.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink helper per subscribed handler, across all event kinds, in the order they were
        /// added. It is null before the first add and again after the last handler is removed, so
        /// its Count is the number of live Advise connections.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// The single connection point that every helper is advised on. It is null until the first
        /// add and again after the last remove, and the add methods use that null to decide when to
        /// call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the event connection point on the container by interface identifier and starts
        /// an empty helper list. Callers hold the lock and call it only when m_ConnectionPoint is
        /// null, so the list it replaces is null at that time too.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // Interface identifier of the event interface, built from its 16 raw bytes; it must
            // match the identifier the container publishes its connection point under, or the
            // lookup below cannot return the right point.
            System.Guid tmp = new System.Guid(new byte[] { 55, 76, 17, 95, 98, 113, 105, 71, 171, 237, 53, 240, 42, 74, 193, 146 });
            // The point is assigned to the field only after this call returns, so if the lookup
            // throws, m_ConnectionPoint stays null and the next add tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            m_ConnectionPoint = pCP;
            // The list is created here rather than in the constructor, so it exists exactly while
            // a connection point is held.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds an event handler for AfterCreateNc
        /// </summary>
        public void add_AfterCreateNc(IAddInPostInterfaceEvents_AfterCreateNcEventHandler Delegate) {
            // Subscribes one AfterCreateNc handler. The lock serializes this with every other add
            // and remove on the instance, because they all read and replace the same connection
            // point and helper list.
            lock (this) {
                // Lazy setup: the point is looked up only on the first subscription, or on the
                // first one after the list was emptied and the point released.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // Each handler gets its own helper and its own COM connection. Subscribing the
                // same delegate twice makes two helpers and two Advise calls, and each remove call
                // drops only one of them.
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                // Advise hands the helper to the host as an event sink and returns a cookie naming
                // this connection. If Advise throws, the helper is never added to the list, so the
                // list holds only advised helpers.
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                // The cookie is kept on the helper because Unadvise in the remove methods needs it
                // to cut exactly this connection.
                oSinkHelper.m_dwCookie = dwCookie;
                // Only this one delegate slot is set and the others stay null, which is how the
                // remove methods tell which event a helper belongs to. A null Delegate is stored
                // as is, and remove methods skip helpers whose slot is null.
                oSinkHelper.m_AfterCreateNcDelegate = Delegate;
                // Adding after Advise keeps the list in step with the live connections: its Count
                // equals the number of advised helpers.
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from AfterCreateNc
        /// </summary>
        public void remove_AfterCreateNc(IAddInPostInterfaceEvents_AfterCreateNcEventHandler Delegate) {
            // Unsubscribes one AfterCreateNc handler under the same lock the add methods use.
            lock (this) {
                // The list is null before any add and after the last remove; then nothing is
                // subscribed and the call does nothing.
                if ((this.m_aEventSinkHelpers != null)) {
                    // Count is read once before the loop and counts helpers of all event kinds,
                    // not just AfterCreateNc. It is also used below to tell whether this removal
                    // empties the list.
                    int cnt = this.m_aEventSinkHelpers.Count;
                    // index starts at 0 and runs up to cnt, checking helpers in the order they
                    // were added.
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        // Every entry is a sink helper, since only the add methods put items in
                        // this list.
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        // Helpers of other events have null here and are skipped. Delegate Equals
                        // compares target and method, and invocation lists for combined delegates,
                        // so a new delegate built for the same method on the same object still
                        // matches. A null argument never matches.
                        if (((oSinkHelper.m_AfterCreateNcDelegate != null) 
                                    && oSinkHelper.m_AfterCreateNcDelegate.Equals(Delegate))) {
                            // Removing while iterating works only because the loop breaks right
                            // after. Continuing would skip the next entry and, with cnt now stale,
                            // index past the shortened list.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // The entry is already off the list when Unadvise runs, so if Unadvise
                            // throws, this side has forgotten the helper either way.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // cnt is the count before RemoveAt, so cnt <= 1 means the list is now
                            // empty. Example: with one AfterCreateNc and one OutputFeed handler,
                            // cnt is 2 and the point is kept; removing the OutputFeed handler
                            // afterwards sees cnt 1 and releases it.
                            if ((cnt <= 1)) {
                                // Releases this side's reference to the connection point once no
                                // helper is advised on it.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                // Nulling the point makes the next add run Init again and look the
                                // point up afresh.
                                this.m_ConnectionPoint = null;
                                // The list is dropped together with the point, keeping the rule
                                // that both are null or both are set.
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first matching helper is removed; a handler added twice
                            // needs two remove calls.
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for AfterOpenPost
        /// </summary>
        public void add_AfterOpenPost(IAddInPostInterfaceEvents_AfterOpenPostEventHandler Delegate) {
            // Subscribes an AfterOpenPost handler with the same steps as every add method. Under
            // the lock it looks up the point if needed, advises a new helper, records the helper's
            // cookie and delegate, then lists it.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_AfterOpenPostDelegate = Delegate;
                // After this line the list has grown by one; a first AfterOpenPost subscription on
                // a fresh instance leaves Count at 1 and one live connection.
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from AfterOpenPost
        /// </summary>
        public void remove_AfterOpenPost(IAddInPostInterfaceEvents_AfterOpenPostEventHandler Delegate) {
            // Unsubscribes an AfterOpenPost handler. If the delegate was never added, or was
            // already removed, the loop finds no match and nothing changes.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_AfterOpenPostDelegate != null) 
                                    && oSinkHelper.m_AfterOpenPostDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for AfterOutputNc
        /// </summary>
        public void add_AfterOutputNc(IAddInPostInterfaceEvents_AfterOutputNcEventHandler Delegate) {
            // Subscribes an AfterOutputNc handler. Holding the lock across Init and Advise stops
            // two threads that both see a null point from each running Init, with one overwriting
            // the other's list.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_AfterOutputNcDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from AfterOutputNc
        /// </summary>
        public void remove_AfterOutputNc(IAddInPostInterfaceEvents_AfterOutputNcEventHandler Delegate) {
            // Unsubscribes an AfterOutputNc handler by searching the shared list for the first
            // helper whose AfterOutputNc slot equals the given delegate.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_AfterOutputNcDelegate != null) 
                                    && oSinkHelper.m_AfterOutputNcDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Worked case: AfterOutputNc is the only subscription, so cnt is 1.
                            // After RemoveAt and Unadvise the point is released and both fields
                            // return to null, as before the first add.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for AfterPostSimulation
        /// </summary>
        public void add_AfterPostSimulation(IAddInPostInterfaceEvents_AfterPostSimulationEventHandler Delegate) {
            // Subscribes an AfterPostSimulation handler. This is also the path that reopens the
            // connection after an earlier remove emptied the list, because m_ConnectionPoint is
            // null again then.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                // Advise is called on the point held in the field, the same one every other
                // event's helpers are advised on.
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_AfterPostSimulationDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from AfterPostSimulation
        /// </summary>
        public void remove_AfterPostSimulation(IAddInPostInterfaceEvents_AfterPostSimulationEventHandler Delegate) {
            // Unsubscribes an AfterPostSimulation handler. The whole search and removal runs
            // inside the lock, so another thread cannot change the list between reading Count and
            // RemoveAt.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_AfterPostSimulationDelegate != null) 
                                    && oSinkHelper.m_AfterPostSimulationDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise uses the cookie this helper got from Advise when it was
                            // added, cutting only its own connection and leaving the other helpers
                            // advised.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for BeforeCreateNc
        /// </summary>
        public void add_BeforeCreateNc(IAddInPostInterfaceEvents_BeforeCreateNcEventHandler Delegate) {
            // Subscribes a BeforeCreateNc handler; when no point is held, Init runs before Advise
            // so there is a point to advise on.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_BeforeCreateNcDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from BeforeCreateNc
        /// </summary>
        public void remove_BeforeCreateNc(IAddInPostInterfaceEvents_BeforeCreateNcEventHandler Delegate) {
            // Unsubscribes a BeforeCreateNc handler. Only each helper's BeforeCreateNc slot is
            // compared, so helpers for other events are passed over.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_BeforeCreateNcDelegate != null) 
                                    && oSinkHelper.m_BeforeCreateNcDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // With cnt above 1, other helpers still use the point and it stays
                            // open; e.g. cnt 3 leaves two helpers advised after this removal.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for BeforePostSimulation
        /// </summary>
        public void add_BeforePostSimulation(IAddInPostInterfaceEvents_BeforePostSimulationEventHandler Delegate) {
            // Subscribes a BeforePostSimulation handler through a new helper; the delegate itself
            // is never advised directly, only the helper that carries it.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                // The delegate is set after Advise; until this line the new helper carries no
                // delegate for any event.
                oSinkHelper.m_BeforePostSimulationDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from BeforePostSimulation
        /// </summary>
        public void remove_BeforePostSimulation(IAddInPostInterfaceEvents_BeforePostSimulationEventHandler Delegate) {
            // Unsubscribes a BeforePostSimulation handler. A call while the list is null, which is
            // the state of a new instance, returns at once.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_BeforePostSimulationDelegate != null) 
                                    && oSinkHelper.m_BeforePostSimulationDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Setting the list to null rather than clearing it matches the
                                // state Init expects: the next add sees a null point and rebuilds
                                // both.
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for FilterFunction
        /// </summary>
        public void add_FilterFunction(IAddInPostInterfaceEvents_FilterFunctionEventHandler Delegate) {
            // Subscribes a FilterFunction handler. The lock is on this instance, so outside code
            // that also locks on this provider contends for the same monitor.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_FilterFunctionDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from FilterFunction
        /// </summary>
        public void remove_FilterFunction(IAddInPostInterfaceEvents_FilterFunctionEventHandler Delegate) {
            // Unsubscribes a FilterFunction handler, removing at most one helper per call.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        // The cast holds for every entry, since the add methods store only sink
                        // helpers in this list.
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_FilterFunctionDelegate != null) 
                                    && oSinkHelper.m_FilterFunctionDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: handlers on FilterFunction and OutputSawCycle give cnt 2
                            // here, so removing FilterFunction keeps the point because the
                            // OutputSawCycle helper still needs it.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputBeginSub
        /// </summary>
        public void add_OutputBeginSub(IAddInPostInterfaceEvents_OutputBeginSubEventHandler Delegate) {
            // Subscribes an OutputBeginSub handler. Each call, even for a delegate already
            // subscribed, opens another COM connection on the shared point.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputBeginSubDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputBeginSub
        /// </summary>
        public void remove_OutputBeginSub(IAddInPostInterfaceEvents_OutputBeginSubEventHandler Delegate) {
            // Unsubscribes an OutputBeginSub handler. The search walks from index 0, so when one
            // delegate was added twice the older helper is removed first.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputBeginSubDelegate != null) 
                                    && oSinkHelper.m_OutputBeginSubDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Reached only when this was the last helper; no other event loses a
                            // subscription, since none are left at that point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCallSub
        /// </summary>
        public void add_OutputCallSub(IAddInPostInterfaceEvents_OutputCallSubEventHandler Delegate) {
            // Subscribes an OutputCallSub handler, setting up the shared connection point if this
            // is the first subscription of any event kind.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                // Storing the cookie on the helper ties the connection to its list entry, so the
                // remove method needs no separate cookie table.
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCallSubDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCallSub
        /// </summary>
        public void remove_OutputCallSub(IAddInPostInterfaceEvents_OutputCallSubEventHandler Delegate) {
            // Unsubscribes an OutputCallSub handler. Matching uses delegate equality, so a
            // delegate for a different method or a different target object removes nothing.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputCallSubDelegate != null) 
                                    && oSinkHelper.m_OutputCallSubDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCancelTool
        /// </summary>
        public void add_OutputCancelTool(IAddInPostInterfaceEvents_OutputCancelToolEventHandler Delegate) {
            // Subscribes an OutputCancelTool handler. The list is only ever appended to here, so
            // helpers stay in subscription order.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCancelToolDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCancelTool
        /// </summary>
        public void remove_OutputCancelTool(IAddInPostInterfaceEvents_OutputCancelToolEventHandler Delegate) {
            // Unsubscribes an OutputCancelTool handler. Its cost grows with the number of helpers
            // for all events, since the loop may visit each one.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputCancelToolDelegate != null) 
                                    && oSinkHelper.m_OutputCancelToolDelegate.Equals(Delegate))) {
                            // RemoveAt shifts later helpers down by one; the loop ends right
                            // after, so the stale cnt and index are never used again.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCancelOriginShift
        /// </summary>
        public void add_OutputCancelOriginShift(IAddInPostInterfaceEvents_OutputCancelOriginShiftEventHandler Delegate) {
            // Subscribes an OutputCancelOriginShift handler. Every add on this instance, whatever
            // the event, takes the same lock, so subscriptions are applied one at a time.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                // If the host rejects the sink here, the exception leaves the method before the
                // helper is listed. A point that Init found just before stays held, with an empty
                // list.
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCancelOriginShiftDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCancelOriginShift
        /// </summary>
        public void remove_OutputCancelOriginShift(IAddInPostInterfaceEvents_OutputCancelOriginShiftEventHandler Delegate) {
            // Unsubscribes an OutputCancelOriginShift handler. When no match exists, the list, the
            // point and all cookies are left unchanged.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputCancelOriginShiftDelegate != null) 
                                    && oSinkHelper.m_OutputCancelOriginShiftDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Worked case: a single OutputCancelOriginShift handler gives cnt 1,
                            // so this removal also releases the connection point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputChangeProgPoint
        /// </summary>
        public void add_OutputChangeProgPoint(IAddInPostInterfaceEvents_OutputChangeProgPointEventHandler Delegate) {
            // Subscribes an OutputChangeProgPoint handler. After Init the list is empty and the
            // point set, and this method then adds exactly one helper.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputChangeProgPointDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputChangeProgPoint
        /// </summary>
        public void remove_OutputChangeProgPoint(IAddInPostInterfaceEvents_OutputChangeProgPointEventHandler Delegate) {
            // Unsubscribes an OutputChangeProgPoint handler. The null check on the list also
            // guards the use of m_ConnectionPoint below, since both are null together.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputChangeProgPointDelegate != null) 
                                    && oSinkHelper.m_OutputChangeProgPointDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise runs before the release below, so the point is released
                            // only after its last cookie has been given back.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCutAndMoveMaterial
        /// </summary>
        public void add_OutputCutAndMoveMaterial(IAddInPostInterfaceEvents_OutputCutAndMoveMaterialEventHandler Delegate) {
            // Subscribes an OutputCutAndMoveMaterial handler. Nothing checks for an existing
            // identical subscription, so repeat calls stack up.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCutAndMoveMaterialDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCutAndMoveMaterial
        /// </summary>
        public void remove_OutputCutAndMoveMaterial(IAddInPostInterfaceEvents_OutputCutAndMoveMaterialEventHandler Delegate) {
            // Unsubscribes an OutputCutAndMoveMaterial handler; undoing n identical adds takes n
            // calls.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        // The null test comes first, so Equals is never called on an empty slot;
                        // helpers for other events fail it and are skipped.
                        if (((oSinkHelper.m_OutputCutAndMoveMaterialDelegate != null) 
                                    && oSinkHelper.m_OutputCutAndMoveMaterialDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // After this the provider is back in its starting state, and a
                                // later subscription to any event repeats the connection point
                                // lookup.
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCutHoleCycleCancel
        /// </summary>
        public void add_OutputCutHoleCycleCancel(IAddInPostInterfaceEvents_OutputCutHoleCycleCancelEventHandler Delegate) {
            // Subscribes an OutputCutHoleCycleCancel handler. The new helper's cookie, delegate
            // and list entry are all set while the lock is held, so a remove on another thread
            // never sees it half recorded.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCutHoleCycleCancelDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCutHoleCycleCancel
        /// </summary>
        public void remove_OutputCutHoleCycleCancel(IAddInPostInterfaceEvents_OutputCutHoleCycleCancelEventHandler Delegate) {
            // Unsubscribes an OutputCutHoleCycleCancel handler, using the first helper whose slot
            // for this event equals the delegate.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputCutHoleCycleCancelDelegate != null) 
                                    && oSinkHelper.m_OutputCutHoleCycleCancelDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // Example: helpers [OutputFeed, OutputCutHoleCycleCancel] with cnt 2.
                            // The match is at index 1; it is removed and its cookie unadvised, and
                            // the OutputFeed helper keeps the point alive.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCutHoleCycleFirstHole
        /// </summary>
        public void add_OutputCutHoleCycleFirstHole(IAddInPostInterfaceEvents_OutputCutHoleCycleFirstHoleEventHandler Delegate) {
            // Subscribes an OutputCutHoleCycleFirstHole handler. The container is first queried at
            // the first add like this one, not when the provider is built.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                // The cookie comes back through the out parameter; the initial 0 is overwritten by
                // a successful Advise.
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCutHoleCycleFirstHoleDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCutHoleCycleFirstHole
        /// </summary>
        public void remove_OutputCutHoleCycleFirstHole(IAddInPostInterfaceEvents_OutputCutHoleCycleFirstHoleEventHandler Delegate) {
            // Unsubscribes an OutputCutHoleCycleFirstHole handler. No exception is raised when the
            // delegate is not found.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputCutHoleCycleFirstHoleDelegate != null) 
                                    && oSinkHelper.m_OutputCutHoleCycleFirstHoleDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // A count of 1, taken before removal, means this helper was the last
                            // one on the point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputCutHoleCycleNextHoles
        /// </summary>
        public void add_OutputCutHoleCycleNextHoles(IAddInPostInterfaceEvents_OutputCutHoleCycleNextHolesEventHandler Delegate) {
            // Subscribes an OutputCutHoleCycleNextHoles handler by advising a helper that carries
            // it, reusing the connection point already held when there is one.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputCutHoleCycleNextHolesDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputCutHoleCycleNextHoles
        /// </summary>
        public void remove_OutputCutHoleCycleNextHoles(IAddInPostInterfaceEvents_OutputCutHoleCycleNextHolesEventHandler Delegate) {
            // Unsubscribes an OutputCutHoleCycleNextHoles handler. The loop runs over the snapshot
            // cnt, which holds because the list changes only at the point where the loop ends.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputCutHoleCycleNextHolesDelegate != null) 
                                    && oSinkHelper.m_OutputCutHoleCycleNextHolesDelegate.Equals(Delegate))) {
                            // The list entry goes first, then the COM connection; both belong to
                            // the helper found above.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputDrillCycleCancel
        /// </summary>
        public void add_OutputDrillCycleCancel(IAddInPostInterfaceEvents_OutputDrillCycleCancelEventHandler Delegate) {
            // Subscribes an OutputDrillCycleCancel handler. A null container passed to the
            // constructor first fails at an add like this one, when Init calls FindConnectionPoint
            // on it.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                // Each Advise returns its own cookie, so two handlers for this event hold two
                // cookies and can be unadvised separately.
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputDrillCycleCancelDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputDrillCycleCancel
        /// </summary>
        public void remove_OutputDrillCycleCancel(IAddInPostInterfaceEvents_OutputDrillCycleCancelEventHandler Delegate) {
            // Unsubscribes an OutputDrillCycleCancel handler. The remove methods never call Init,
            // so removing before any add does not touch the container.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputDrillCycleCancelDelegate != null) 
                                    && oSinkHelper.m_OutputDrillCycleCancelDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                // ReleaseComObject lowers the runtime wrapper's reference count
                                // for the point; the field is cleared next so the released wrapper
                                // is not used again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputDrillCycleFirstHole
        /// </summary>
        public void add_OutputDrillCycleFirstHole(IAddInPostInterfaceEvents_OutputDrillCycleFirstHoleEventHandler Delegate) {
            // Subscribes an OutputDrillCycleFirstHole handler; the steps match the other add
            // methods and differ only in which helper slot receives the delegate.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                // Setting this slot is what makes the helper findable by
                // remove_OutputDrillCycleFirstHole, which compares this slot only.
                oSinkHelper.m_OutputDrillCycleFirstHoleDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputDrillCycleFirstHole
        /// </summary>
        public void remove_OutputDrillCycleFirstHole(IAddInPostInterfaceEvents_OutputDrillCycleFirstHoleEventHandler Delegate) {
            // Unsubscribes an OutputDrillCycleFirstHole handler, searching all helpers but
            // touching only the first match.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputDrillCycleFirstHoleDelegate != null) 
                                    && oSinkHelper.m_OutputDrillCycleFirstHoleDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                // The point reference is cleared together with the list on the
                                // next line, so later remove calls stop at the list check and
                                // never reach the released point.
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputDrillCycleNextHoles
        /// </summary>
        public void add_OutputDrillCycleNextHoles(IAddInPostInterfaceEvents_OutputDrillCycleNextHolesEventHandler Delegate) {
            // Subscribes an OutputDrillCycleNextHoles handler. The list grows by one per call and
            // shrinks only through the remove methods.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputDrillCycleNextHolesDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputDrillCycleNextHoles
        /// </summary>
        public void remove_OutputDrillCycleNextHoles(IAddInPostInterfaceEvents_OutputDrillCycleNextHolesEventHandler Delegate) {
            // Unsubscribes an OutputDrillCycleNextHoles handler. The count snapshot cnt drives
            // both the loop bound and the last-helper test.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputDrillCycleNextHolesDelegate != null) 
                                    && oSinkHelper.m_OutputDrillCycleNextHolesDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: three helpers, this being the only
                            // OutputDrillCycleNextHoles one. cnt is 3, so after removal two
                            // helpers and the point remain.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputDrillCycleSubParameters
        /// </summary>
        public void add_OutputDrillCycleSubParameters(IAddInPostInterfaceEvents_OutputDrillCycleSubParametersEventHandler Delegate) {
            // Subscribes an OutputDrillCycleSubParameters handler. The lock is held through the
            // COM calls too, so Init and Advise finish before any other add or remove starts.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputDrillCycleSubParametersDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputDrillCycleSubParameters
        /// </summary>
        public void remove_OutputDrillCycleSubParameters(IAddInPostInterfaceEvents_OutputDrillCycleSubParametersEventHandler Delegate) {
            // Unsubscribes an OutputDrillCycleSubParameters handler. The loop stops at the first
            // match, so the time taken depends on that helper's position in the list.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputDrillCycleSubParametersDelegate != null) 
                                    && oSinkHelper.m_OutputDrillCycleSubParametersDelegate.Equals(Delegate))) {
                            // RemoveAt at the matched index is the only change to the list; the
                            // other entries keep their order.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputDown
        /// </summary>
        public void add_OutputDown(IAddInPostInterfaceEvents_OutputDownEventHandler Delegate) {
            // Subscribes an OutputDown handler. Example: on a fresh provider this runs Init, gets
            // one cookie from Advise and leaves one helper in the list.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                // The OutputDown slot is the only delegate set on this helper; other remove
                // methods compare their own slots and so never pick it.
                oSinkHelper.m_OutputDownDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputDown
        /// </summary>
        public void remove_OutputDown(IAddInPostInterfaceEvents_OutputDownEventHandler Delegate) {
            // Unsubscribes an OutputDown handler. Matching by Equals means the exact delegate
            // instance passed to add is not required, only an equal one.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputDownDelegate != null) 
                                    && oSinkHelper.m_OutputDownDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // When the removed OutputDown helper was the only helper, the
                            // connection is torn down here.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputDummyOp
        /// </summary>
        public void add_OutputDummyOp(IAddInPostInterfaceEvents_OutputDummyOpEventHandler Delegate) {
            // Subscribes an OutputDummyOp handler, adding one Advise connection that stays open
            // until a remove call with an equal delegate.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputDummyOpDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputDummyOp
        /// </summary>
        public void remove_OutputDummyOp(IAddInPostInterfaceEvents_OutputDummyOpEventHandler Delegate) {
            // Unsubscribes an OutputDummyOp handler. A non-null list implies a non-null point,
            // which the Unadvise below depends on.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputDummyOpDelegate != null) 
                                    && oSinkHelper.m_OutputDummyOpDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise is called only for the helper actually removed, with its
                            // stored cookie.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputEndSub
        /// </summary>
        public void add_OutputEndSub(IAddInPostInterfaceEvents_OutputEndSubEventHandler Delegate) {
            // Subscribes an OutputEndSub handler. On a first subscription, Init both finds the
            // point and creates the list the helper is added to.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputEndSubDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputEndSub
        /// </summary>
        public void remove_OutputEndSub(IAddInPostInterfaceEvents_OutputEndSubEventHandler Delegate) {
            // Unsubscribes an OutputEndSub handler. Once a match is handled the loop breaks, so no
            // later helper is examined.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputEndSubDelegate != null) 
                                    && oSinkHelper.m_OutputEndSubDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: helpers [OutputEndSub, OutputEndSub] for the same delegate
                            // give cnt 2; the first is removed and the point stays for the second.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputFeed
        /// </summary>
        public void add_OutputFeed(IAddInPostInterfaceEvents_OutputFeedEventHandler Delegate) {
            // Subscribes an OutputFeed handler under the lock; the new helper joins the end of the
            // shared list.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                // Advise is made before the delegate is recorded, and all three assignments that
                // follow happen while the lock is still held.
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputFeedDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputFeed
        /// </summary>
        public void remove_OutputFeed(IAddInPostInterfaceEvents_OutputFeedEventHandler Delegate) {
            // Unsubscribes an OutputFeed handler. A delegate combined from several methods matches
            // only a helper whose stored delegate has the same invocation list.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputFeedDelegate != null) 
                                    && oSinkHelper.m_OutputFeedDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // cnt 1 here means the OutputFeed helper held the last connection, so
                            // the release below follows.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputFileLeadingLines
        /// </summary>
        public void add_OutputFileLeadingLines(IAddInPostInterfaceEvents_OutputFileLeadingLinesEventHandler Delegate) {
            // Subscribes an OutputFileLeadingLines handler. Handlers are tracked per helper, not
            // per event, so all event kinds share one list.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputFileLeadingLinesDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputFileLeadingLines
        /// </summary>
        public void remove_OutputFileLeadingLines(IAddInPostInterfaceEvents_OutputFileLeadingLinesEventHandler Delegate) {
            // Unsubscribes an OutputFileLeadingLines handler, with no effect when nothing is
            // subscribed.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputFileLeadingLinesDelegate != null) 
                                    && oSinkHelper.m_OutputFileLeadingLinesDelegate.Equals(Delegate))) {
                            // Because the entry is removed before Unadvise, a later call cannot
                            // find this helper and unadvise its cookie a second time, even if this
                            // Unadvise fails.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputFileTrailingLines
        /// </summary>
        public void add_OutputFileTrailingLines(IAddInPostInterfaceEvents_OutputFileTrailingLinesEventHandler Delegate) {
            // Subscribes an OutputFileTrailingLines handler. The lock covers the null test and
            // Init, so the lookup happens once even when several threads subscribe at the same
            // time.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputFileTrailingLinesDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputFileTrailingLines
        /// </summary>
        public void remove_OutputFileTrailingLines(IAddInPostInterfaceEvents_OutputFileTrailingLinesEventHandler Delegate) {
            // Unsubscribes an OutputFileTrailingLines handler; the for loop's initializer is empty
            // because index is declared just above.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputFileTrailingLinesDelegate != null) 
                                    && oSinkHelper.m_OutputFileTrailingLinesDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: subscribe OutputFileTrailingLines alone, then remove it.
                            // cnt is 1, the point is released, and a new subscription afterwards
                            // runs Init again.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputFirstHoleSub
        /// </summary>
        public void add_OutputFirstHoleSub(IAddInPostInterfaceEvents_OutputFirstHoleSubEventHandler Delegate) {
            // Subscribes an OutputFirstHoleSub handler through a fresh helper and a fresh Advise
            // cookie.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                // A helper is never reused for a second event; subscribing the same object to
                // another event creates another helper.
                oSinkHelper.m_OutputFirstHoleSubDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputFirstHoleSub
        /// </summary>
        public void remove_OutputFirstHoleSub(IAddInPostInterfaceEvents_OutputFirstHoleSubEventHandler Delegate) {
            // Unsubscribes an OutputFirstHoleSub handler, skipping helpers whose
            // OutputFirstHoleSub slot is empty.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputFirstHoleSubDelegate != null) 
                                    && oSinkHelper.m_OutputFirstHoleSubDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // The cookie passed here was stored on this helper when it was
                            // advised.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputLatheCycle
        /// </summary>
        public void add_OutputLatheCycle(IAddInPostInterfaceEvents_OutputLatheCycleEventHandler Delegate) {
            // Subscribes an OutputLatheCycle handler; no limit on the number of helpers is
            // applied.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputLatheCycleDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputLatheCycle
        /// </summary>
        public void remove_OutputLatheCycle(IAddInPostInterfaceEvents_OutputLatheCycleEventHandler Delegate) {
            // Unsubscribes an OutputLatheCycle handler. Because cnt is read inside the lock, it
            // cannot change between the count and the removal.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputLatheCycleDelegate != null) 
                                    && oSinkHelper.m_OutputLatheCycleDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: helpers for OutputLatheCycle, OutputLatheFeed and
                            // OutputLatheRapid give cnt 3; removing OutputLatheCycle leaves two
                            // and keeps the point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputLatheFeed
        /// </summary>
        public void add_OutputLatheFeed(IAddInPostInterfaceEvents_OutputLatheFeedEventHandler Delegate) {
            // Subscribes an OutputLatheFeed handler. A failing Init or Advise leaves the list
            // without a new entry, so no remove can later try to unadvise a connection that was
            // never made.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputLatheFeedDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputLatheFeed
        /// </summary>
        public void remove_OutputLatheFeed(IAddInPostInterfaceEvents_OutputLatheFeedEventHandler Delegate) {
            // Unsubscribes an OutputLatheFeed handler using delegate equality, not reference
            // identity.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputLatheFeedDelegate != null) 
                                    && oSinkHelper.m_OutputLatheFeedDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                // The release happens at most once per Init; afterwards the field
                                // and the list are null, and the list check keeps remove methods
                                // from reaching it.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputLatheRapid
        /// </summary>
        public void add_OutputLatheRapid(IAddInPostInterfaceEvents_OutputLatheRapidEventHandler Delegate) {
            // Subscribes an OutputLatheRapid handler with one new helper per call.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputLatheRapidDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputLatheRapid
        /// </summary>
        public void remove_OutputLatheRapid(IAddInPostInterfaceEvents_OutputLatheRapidEventHandler Delegate) {
            // Unsubscribes an OutputLatheRapid handler; other matching helpers later in the list
            // stay subscribed.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputLatheRapidDelegate != null) 
                                    && oSinkHelper.m_OutputLatheRapidDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The break ends the scan after one removal. Without it, the loop
                            // would go on with a stale cnt over a list that is one shorter, or
                            // already null.
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputMoveClamp
        /// </summary>
        public void add_OutputMoveClamp(IAddInPostInterfaceEvents_OutputMoveClampEventHandler Delegate) {
            // Subscribes an OutputMoveClamp handler. The point used is whatever Init stored,
            // shared by every event's helpers.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                // Only the OutputMoveClamp slot is filled, which is the slot
                // remove_OutputMoveClamp checks.
                oSinkHelper.m_OutputMoveClampDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputMoveClamp
        /// </summary>
        public void remove_OutputMoveClamp(IAddInPostInterfaceEvents_OutputMoveClampEventHandler Delegate) {
            // Unsubscribes an OutputMoveClamp handler. A second call for one subscription finds no
            // match and changes nothing.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputMoveClampDelegate != null) 
                                    && oSinkHelper.m_OutputMoveClampDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: cnt 1 means the list held only this OutputMoveClamp helper,
                            // so the point is released and both fields reset.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputMoveMaterial
        /// </summary>
        public void add_OutputMoveMaterial(IAddInPostInterfaceEvents_OutputMoveMaterialEventHandler Delegate) {
            // Subscribes an OutputMoveMaterial handler. The cookie, the delegate and then the list
            // entry are written in that order, all under the lock.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputMoveMaterialDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputMoveMaterial
        /// </summary>
        public void remove_OutputMoveMaterial(IAddInPostInterfaceEvents_OutputMoveMaterialEventHandler Delegate) {
            // Unsubscribes an OutputMoveMaterial handler; the first helper with an equal
            // OutputMoveMaterial delegate is the one removed.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputMoveMaterialDelegate != null) 
                                    && oSinkHelper.m_OutputMoveMaterialDelegate.Equals(Delegate))) {
                            // After RemoveAt the list Count is cnt minus 1.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputNextHoleSub
        /// </summary>
        public void add_OutputNextHoleSub(IAddInPostInterfaceEvents_OutputNextHoleSubEventHandler Delegate) {
            // Subscribes an OutputNextHoleSub handler. The connection made here stays until a
            // remove call with an equal delegate.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // A new helper is created even when an equal delegate is already subscribed to
                // this event.
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputNextHoleSubDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputNextHoleSub
        /// </summary>
        public void remove_OutputNextHoleSub(IAddInPostInterfaceEvents_OutputNextHoleSubEventHandler Delegate) {
            // Unsubscribes an OutputNextHoleSub handler. The list null check is the only guard,
            // since remove methods never call Init.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputNextHoleSubDelegate != null) 
                                    && oSinkHelper.m_OutputNextHoleSubDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // The last-helper test uses the count from before removal, so cnt 1
                            // becomes an empty list.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputOriginShift
        /// </summary>
        public void add_OutputOriginShift(IAddInPostInterfaceEvents_OutputOriginShiftEventHandler Delegate) {
            // Subscribes an OutputOriginShift handler. Its slot is separate from
            // OutputCancelOriginShift's, so removing one never removes the other.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputOriginShiftDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputOriginShift
        /// </summary>
        public void remove_OutputOriginShift(IAddInPostInterfaceEvents_OutputOriginShiftEventHandler Delegate) {
            // Unsubscribes an OutputOriginShift handler. Each helper is cast back from the untyped
            // ArrayList before its slot is read.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputOriginShiftDelegate != null) 
                                    && oSinkHelper.m_OutputOriginShiftDelegate.Equals(Delegate))) {
                            // Example: two helpers, OutputOriginShift at index 0 and
                            // OutputCancelOriginShift at index 1. This removes index 0, and the
                            // remaining helper moves to index 0.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputProgramLeadingLines
        /// </summary>
        public void add_OutputProgramLeadingLines(IAddInPostInterfaceEvents_OutputProgramLeadingLinesEventHandler Delegate) {
            // Subscribes an OutputProgramLeadingLines handler, calling Init only when the point is
            // not held.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputProgramLeadingLinesDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputProgramLeadingLines
        /// </summary>
        public void remove_OutputProgramLeadingLines(IAddInPostInterfaceEvents_OutputProgramLeadingLinesEventHandler Delegate) {
            // Unsubscribes an OutputProgramLeadingLines handler. The loop ends either at the first
            // match or after cnt entries.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputProgramLeadingLinesDelegate != null) 
                                    && oSinkHelper.m_OutputProgramLeadingLinesDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Worked case: with OutputProgramLeadingLines as the only
                            // subscription, cnt is 1 and this removal releases the point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputProgramTrailingLines
        /// </summary>
        public void add_OutputProgramTrailingLines(IAddInPostInterfaceEvents_OutputProgramTrailingLinesEventHandler Delegate) {
            // Subscribes an OutputProgramTrailingLines handler. Init and Advise are COM calls into
            // the host and run with the lock held.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputProgramTrailingLinesDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputProgramTrailingLines
        /// </summary>
        public void remove_OutputProgramTrailingLines(IAddInPostInterfaceEvents_OutputProgramTrailingLinesEventHandler Delegate) {
            // Unsubscribes an OutputProgramTrailingLines handler; an unsubscribed delegate leaves
            // everything as it was.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputProgramTrailingLinesDelegate != null) 
                                    && oSinkHelper.m_OutputProgramTrailingLinesDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // This cuts the host's connection to the helper; after this, nothing
                            // in the provider refers to the helper any more.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputRapid
        /// </summary>
        public void add_OutputRapid(IAddInPostInterfaceEvents_OutputRapidEventHandler Delegate) {
            // Subscribes an OutputRapid handler with a new helper and Advise cookie, reusing the
            // shared point.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputRapidDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputRapid
        /// </summary>
        public void remove_OutputRapid(IAddInPostInterfaceEvents_OutputRapidEventHandler Delegate) {
            // Unsubscribes an OutputRapid handler. Helpers for OutputLatheRapid use a different
            // slot and are not matched.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputRapidDelegate != null) 
                                    && oSinkHelper.m_OutputRapidDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // cnt counts every event's helpers, so removing the last OutputRapid
                            // handler releases the point only if no other event still has one.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputSawCycle
        /// </summary>
        public void add_OutputSawCycle(IAddInPostInterfaceEvents_OutputSawCycleEventHandler Delegate) {
            // Subscribes an OutputSawCycle handler. Like every add, it appends and never replaces
            // an existing helper.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputSawCycleDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputSawCycle
        /// </summary>
        public void remove_OutputSawCycle(IAddInPostInterfaceEvents_OutputSawCycleEventHandler Delegate) {
            // Unsubscribes an OutputSawCycle handler, one helper per call.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputSawCycleDelegate != null) 
                                    && oSinkHelper.m_OutputSawCycleDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // The loop body runs only when cnt is at least 1, so cnt <= 1 here
                            // means exactly 1; e.g. cnt 4 leaves three helpers and keeps the
                            // point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputSelectLatheTool
        /// </summary>
        public void add_OutputSelectLatheTool(IAddInPostInterfaceEvents_OutputSelectLatheToolEventHandler Delegate) {
            // Subscribes an OutputSelectLatheTool handler. Its slot is separate from
            // OutputSelectTool's, so the two are subscribed and removed independently.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputSelectLatheToolDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputSelectLatheTool
        /// </summary>
        public void remove_OutputSelectLatheTool(IAddInPostInterfaceEvents_OutputSelectLatheToolEventHandler Delegate) {
            // Unsubscribes an OutputSelectLatheTool handler, comparing only the
            // OutputSelectLatheTool slot.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputSelectLatheToolDelegate != null) 
                                    && oSinkHelper.m_OutputSelectLatheToolDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: after the only helper is removed the provider holds no
                            // point, and a later add of any event calls Init again.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputSelectTool
        /// </summary>
        public void add_OutputSelectTool(IAddInPostInterfaceEvents_OutputSelectToolEventHandler Delegate) {
            // Subscribes an OutputSelectTool handler, creating one more entry in the shared list.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputSelectToolDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputSelectTool
        /// </summary>
        public void remove_OutputSelectTool(IAddInPostInterfaceEvents_OutputSelectToolEventHandler Delegate) {
            // Unsubscribes an OutputSelectTool handler. RemoveAt, Unadvise and the possible
            // release all happen in one locked step.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputSelectToolDelegate != null) 
                                    && oSinkHelper.m_OutputSelectToolDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise gives back this helper's cookie only; helpers of
                            // OutputSelectToolAndWorkPlane and OutputSelectWorkPlane are
                            // untouched.
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputSelectToolAndWorkPlane
        /// </summary>
        public void add_OutputSelectToolAndWorkPlane(IAddInPostInterfaceEvents_OutputSelectToolAndWorkPlaneEventHandler Delegate) {
            // Subscribes an OutputSelectToolAndWorkPlane handler through a new helper in its own
            // slot.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputSelectToolAndWorkPlaneDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputSelectToolAndWorkPlane
        /// </summary>
        public void remove_OutputSelectToolAndWorkPlane(IAddInPostInterfaceEvents_OutputSelectToolAndWorkPlaneEventHandler Delegate) {
            // Unsubscribes an OutputSelectToolAndWorkPlane handler. An equal delegate stored in a
            // different slot does not count as a match.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputSelectToolAndWorkPlaneDelegate != null) 
                                    && oSinkHelper.m_OutputSelectToolAndWorkPlaneDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // When this was the last helper, the release below leaves nothing
                            // advised on the point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputSelectWorkPlane
        /// </summary>
        public void add_OutputSelectWorkPlane(IAddInPostInterfaceEvents_OutputSelectWorkPlaneEventHandler Delegate) {
            // Subscribes an OutputSelectWorkPlane handler; after a successful call the point is
            // held and the list is non-empty.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputSelectWorkPlaneDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputSelectWorkPlane
        /// </summary>
        public void remove_OutputSelectWorkPlane(IAddInPostInterfaceEvents_OutputSelectWorkPlaneEventHandler Delegate) {
            // Unsubscribes an OutputSelectWorkPlane handler, returning without change if nothing
            // matches.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputSelectWorkPlaneDelegate != null) 
                                    && oSinkHelper.m_OutputSelectWorkPlaneDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: cnt 2, with helpers for OutputSelectWorkPlane and
                            // OutputSelectTool. Removing the first leaves one helper and keeps the
                            // point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputSetSyncPoint
        /// </summary>
        public void add_OutputSetSyncPoint(IAddInPostInterfaceEvents_OutputSetSyncPointEventHandler Delegate) {
            // Subscribes an OutputSetSyncPoint handler and keeps its Advise cookie on the helper.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputSetSyncPointDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputSetSyncPoint
        /// </summary>
        public void remove_OutputSetSyncPoint(IAddInPostInterfaceEvents_OutputSetSyncPointEventHandler Delegate) {
            // Unsubscribes an OutputSetSyncPoint handler; the delegate argument is only compared,
            // never invoked.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputSetSyncPointDelegate != null) 
                                    && oSinkHelper.m_OutputSetSyncPointDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Only the last helper's removal reaches the release; earlier removals
                            // just unadvise.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputStop
        /// </summary>
        public void add_OutputStop(IAddInPostInterfaceEvents_OutputStopEventHandler Delegate) {
            // Subscribes an OutputStop handler. Subscribing from several threads is serialized by
            // the lock on this instance.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputStopDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputStop
        /// </summary>
        public void remove_OutputStop(IAddInPostInterfaceEvents_OutputStopEventHandler Delegate) {
            // Unsubscribes an OutputStop handler; the first equal delegate in subscription order
            // is removed.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputStopDelegate != null) 
                                    && oSinkHelper.m_OutputStopDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: one OutputStop and one OutputThread helper. Removing
                            // OutputStop sees cnt 2, so the OutputThread helper stays advised.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputThread
        /// </summary>
        public void add_OutputThread(IAddInPostInterfaceEvents_OutputThreadEventHandler Delegate) {
            // Subscribes an OutputThread handler, running Init when no point is held.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputThreadDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputThread
        /// </summary>
        public void remove_OutputThread(IAddInPostInterfaceEvents_OutputThreadEventHandler Delegate) {
            // Unsubscribes an OutputThread handler. With the list null, as before any add, it does
            // nothing.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputThreadDelegate != null) 
                                    && oSinkHelper.m_OutputThreadDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Following the previous example, removing the remaining OutputThread
                            // helper sees cnt 1 and releases the point.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for OutputUp
        /// </summary>
        public void add_OutputUp(IAddInPostInterfaceEvents_OutputUpEventHandler Delegate) {
            // Subscribes an OutputUp handler. Its slot differs from OutputDown's, so each add and
            // remove pair works on its own helpers.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_OutputUpDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from OutputUp
        /// </summary>
        public void remove_OutputUp(IAddInPostInterfaceEvents_OutputUpEventHandler Delegate) {
            // Unsubscribes an OutputUp handler; matching stops at the first helper with an equal
            // OutputUp delegate.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_OutputUpDelegate != null) 
                                    && oSinkHelper.m_OutputUpDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // cnt is the count from before RemoveAt, so this test is true only
                            // when the list is now empty.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for BeforeOutputNc
        /// </summary>
        public void add_BeforeOutputNc(IAddInPostInterfaceEvents_BeforeOutputNcEventHandler Delegate) {
            // Subscribes a BeforeOutputNc handler; it shares the point and the list with
            // BeforeOutputNcDialogBox and every other event.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_BeforeOutputNcDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from BeforeOutputNc
        /// </summary>
        public void remove_BeforeOutputNc(IAddInPostInterfaceEvents_BeforeOutputNcEventHandler Delegate) {
            // Unsubscribes a BeforeOutputNc handler, comparing only the BeforeOutputNc slot.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_BeforeOutputNcDelegate != null) 
                                    && oSinkHelper.m_BeforeOutputNcDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // The point is released only after its last cookie has been unadvised
                            // just above.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for BeforeOutputNcDialogBox
        /// </summary>
        public void add_BeforeOutputNcDialogBox(IAddInPostInterfaceEvents_BeforeOutputNcDialogBoxEventHandler Delegate) {
            // Subscribes a BeforeOutputNcDialogBox handler with its own helper and cookie.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_BeforeOutputNcDialogBoxDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from BeforeOutputNcDialogBox
        /// </summary>
        public void remove_BeforeOutputNcDialogBox(IAddInPostInterfaceEvents_BeforeOutputNcDialogBoxEventHandler Delegate) {
            // Unsubscribes a BeforeOutputNcDialogBox handler. Helpers for BeforeOutputNc are
            // skipped because their slot for this event is null.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_BeforeOutputNcDialogBoxDelegate != null) 
                                    && oSinkHelper.m_BeforeOutputNcDialogBoxDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // Example: handlers for BeforeOutputNc and BeforeOutputNcDialogBox
                            // give cnt 2, so removing this one keeps the point for the other.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an event handler for BeforeCreateAnyNc
        /// </summary>
        public void add_BeforeCreateAnyNc(IAddInPostInterfaceEvents_BeforeCreateAnyNcEventHandler Delegate) {
            // Subscribes a BeforeCreateAnyNc handler; its slot is separate from BeforeCreateNc's.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IAddInPostInterfaceEvents_SinkHelper oSinkHelper = new IAddInPostInterfaceEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(oSinkHelper, out dwCookie);
                oSinkHelper.m_dwCookie = dwCookie;
                oSinkHelper.m_BeforeCreateAnyNcDelegate = Delegate;
                this.m_aEventSinkHelpers.Add(oSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes an event handler from BeforeCreateAnyNc
        /// </summary>
        public void remove_BeforeCreateAnyNc(IAddInPostInterfaceEvents_BeforeCreateAnyNcEventHandler Delegate) {
            // Unsubscribes a BeforeCreateAnyNc handler. A BeforeCreateNc helper for the same
            // target object is not matched here.
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < cnt); 
                    index = (index + 1)) {
                        IAddInPostInterfaceEvents_SinkHelper oSinkHelper = ((IAddInPostInterfaceEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((oSinkHelper.m_BeforeCreateAnyNcDelegate != null) 
                                    && oSinkHelper.m_BeforeCreateAnyNcDelegate.Equals(Delegate))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
                            // If this was the last helper, the release below returns the provider
                            // to the state it had right after construction.
                            if ((cnt <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Constructor for the IAddInPostInterfaceEvents_EventProvider object
        /// </summary>
        public IAddInPostInterfaceEvents_EventProvider(object container) {
            // Keeps the container for Init and makes no COM call yet. An object that does not
            // expose IConnectionPointContainer makes this cast throw InvalidCastException. A null
            // container passes the cast, and the failure only comes at the first add, when Init
            // uses it.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        #region IDisposable Members
        
        /// <summary>
        /// IDisposable.Dispose implementation
        /// </summary>
        public void Dispose() {
            // C# cannot call Finalize directly, so it is invoked through reflection. The call
            // dispatches virtually, so it runs this object's finalizer if the type has one.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            // Stops the garbage collector from running the finalizer again after Dispose has
            // already run it.
            System.GC.SuppressFinalize(this);
        }
        #endregion
    }
}

#pragma warning restore 1591
