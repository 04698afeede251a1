/*
 * Bridges a COM connection point to .NET events. Each event's add accessor connects lazily through
 * Init, advises a fresh sink helper that carries only that handler, and lists the sink with its
 * cookie. Each remove accessor scans the list, unadvises the first sink whose delegate field for
 * that event equals the handler, and drops it. All accessors share the container given to the
 * constructor, the connection point, the sink list and a lock on the provider. The first add
 * creates the connection point and the list; removing the last listed sink releases the connection
 * point and nulls both fields, so a later add runs Init again.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security;


    /// INestEventsEvents_Event
    internal sealed partial class INestEventsEvents_EventProvider : INestEventsEvents_Event, IDisposable
    {
        #region Construction and destruction
        /// <summary>
        /// Connects to the event source by asking the container for the connection point of the
        /// outgoing interface named by the GUID below, then starts an empty sink list. Every add
        /// accessor calls it under the lock when m_ConnectionPoint is null. That covers the first
        /// subscription and any subscription made after the last sink was removed.
        /// </summary>
        private void Init()
        {
            // The result lands in a local first, so the field is touched only after the lookup has
            // returned.
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCPT = null;
            // Guid(byte[]) needs exactly 16 bytes. This single interface ID serves every event
            // declared in the class, since all of them share one connection point.
            Guid g = new Guid(new byte[] { 0xE5, 0x2F, 0x76, 3, 0xDF, 0xDF, 0x34, 0x45, 0xB1, 0xAE, 0x7D, 0x34, 0xAF, 0x94, 0x3D, 0x86 });
            // FindConnectionPoint takes the ID by ref. A failure HRESULT surfaces as an exception,
            // which leaves m_ConnectionPoint null so the next add tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCPT);
            // Assigned only after a successful lookup, so a thrown lookup never leaves a
            // connection point without a list.
            m_ConnectionPoint = pCPT;
            // Set right after m_ConnectionPoint, so the two fields become non-null together; every
            // remove accessor checks only the list before it uses the connection point.
            m_aEventSinkHelpers = new ArrayList();
        }


        /// <summary>
        /// Calls Finalize directly, then GC.SuppressFinalize so the runtime does not queue this
        /// object for finalization again after it is collected.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            // Runs after the Finalize call, so if that call throws, the object stays registered
            // for finalization.
            GC.SuppressFinalize(this);
        }
        #endregion

        /// DoNothingEver
        public event INestEventsEvents_DoNothingEverEventHandler DoNothingEver
        {
            // Subscribes a handler. Each call advises its own sink, so adding the same handler
            // twice makes two sinks with two cookies, and each needs its own remove call.
            add
            {
                // Locks on the provider instance, the same lock every accessor in the class takes,
                // so Init, Advise and the list update act as one step against all other adds and
                // removes.
                lock (this)
                {
                    // Lazy connect: the first subscription, or the first one after the last
                    // removal, creates the connection point and the empty list.
                    if (m_ConnectionPoint == null) Init();
                    // A new sink per subscription. Only one of its delegate fields is set below,
                    // so each sink carries one handler for one event.
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    // Advise registers the sink with the source and returns the cookie that
                    // Unadvise needs later. If it throws, the sink is never listed, but the state
                    // that Init set up stays in place.
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    // The cookie is kept on the sink itself, because remove finds the sink by its
                    // delegate and then needs the matching cookie.
                    pSink.m_dwCookie = cookie;
                    // A null value still produces an advised, listed sink, but no remove call can
                    // match it, because remove skips sinks whose field is null.
                    pSink.m_DoNothingEverDelegate = value;
                    // Listed last, so the list holds only sinks whose Advise returned.
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            // Unsubscribes by scanning the list in subscription order and unadvising the first
            // sink whose DoNothingEver field equals the handler. A handler that matches nothing,
            // or a remove before any add, changes nothing.
            remove
            {
                lock (this)
                {
                    // A null list means nothing is connected: either no add has run yet, or the
                    // last sink was already removed.
                    if (m_aEventSinkHelpers == null) return;
                    // cnt is the count before any removal, and the check below uses it to tell
                    // whether this removal empties the list.
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        // The cast holds because only the add accessors put items into this list,
                        // and each item is a sink helper.
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Delegate.Equals compares type, target and method, plus the invocation
                        // list for multicast delegates. A new delegate built from the same method
                        // and target therefore still matches, but a lambda whose closure is a
                        // different object does not.
                        if (null != pSink.m_DoNothingEverDelegate && pSink.m_DoNothingEverDelegate.Equals(value))
                        {
                            // RemoveAt shifts later entries down one index; the loop breaks right
                            // after, so no shifted index is read.
                            m_aEventSinkHelpers.RemoveAt(index);
                            // Tells the source to stop calling this sink, using the cookie that
                            // Advise returned.
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            // Inside the loop cnt is at least 1, so this holds only when the
                            // matched sink was the only one listed. Example: with sinks [A, B],
                            // removing A sees cnt = 2 and keeps the connection; removing B next
                            // sees cnt = 1 and disconnects.
                            if (cnt <= 1)
                            {
                                // Drops the runtime callable wrapper's reference to the connection
                                // point once no sinks remain.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // Nulling both fields returns the provider to its unconnected
                                // state, so the next add calls Init and gets a new connection
                                // point and list.
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match, so a handler subscribed twice needs two
                            // remove calls.
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeNewNestList
        public event INestEventsEvents_BeforeNewNestListEventHandler BeforeNewNestList
        {
            // Subscribes a BeforeNewNestList handler in the same way, through its own advised
            // sink. Sinks for all events share one list, so this sink counts toward the total that
            // decides when the connection is released.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeNewNestListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    // Returns quietly when unconnected, so removing a BeforeNewNestList handler
                    // that was never added does not throw.
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Sinks created for other events have this field null and are skipped by
                        // the null check before Equals is called.
                        if (null != pSink.m_BeforeNewNestListDelegate && pSink.m_BeforeNewNestListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            // cnt counts sinks for every event, not only this one. With one
                            // BeforeNewNestList sink and one sink for any other event, cnt is 2
                            // and the connection point stays open after this removal.
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterNewNestList
        public event INestEventsEvents_AfterNewNestListEventHandler AfterNewNestList
        {
            // Adds an AfterNewNestList handler. Every sink advises on the single connection point
            // found by Init, whatever event it serves.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterNewNestListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    // Index trace: with sinks [X, Y, Z] where Y holds this handler, the loop
                    // checks index 0, matches at 1, removes it and stops, leaving [X, Z].
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        if (null != pSink.m_AfterNewNestListDelegate && pSink.m_AfterNewNestListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            // Only a removal that takes the list from one sink to none
                            // disconnects; removing Y above from three sinks leaves the connection
                            // open.
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeNewSheetList
        public event INestEventsEvents_BeforeNewSheetListEventHandler BeforeNewSheetList
        {
            // Adds a BeforeNewSheetList handler. The cookie and delegate are stored on the sink
            // only after Advise returns, so a throwing Advise leaves no partly filled sink in the
            // list.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeNewSheetListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    // The list null check also covers a remove that arrives after the final
                    // disconnect, when m_ConnectionPoint is null as well.
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // A null value never matches, because Equals is only reached on a non-null
                        // field and returns false for a null argument.
                        if (null != pSink.m_BeforeNewSheetListDelegate && pSink.m_BeforeNewSheetListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // After this, m_ConnectionPoint and the list are both null again,
                                // which is the state the constructor leaves them in.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterNewSheetList
        public event INestEventsEvents_AfterNewSheetListEventHandler AfterNewSheetList
        {
            // Adds an AfterNewSheetList handler. Handlers are never merged into one multicast
            // delegate; each stays in its own sink with its own cookie.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterNewSheetListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    // Scans up to the pre-removal count; with no match, every listed sink is
                    // visited and nothing changes.
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        if (null != pSink.m_AfterNewSheetListDelegate && pSink.m_AfterNewSheetListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            // Releasing here covers the last sink for any event, not just
                            // AfterNewSheetList, because the list is shared.
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeAddPart
        public event INestEventsEvents_BeforeAddPartEventHandler BeforeAddPart
        {
            // Adds a BeforeAddPart handler. If this is the first subscription of all, Init runs
            // first and the sink becomes the only list entry.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeAddPartDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Matches on the BeforeAddPart field only, so the scan can pass over sinks
                        // of other events holding handlers with the same target and method.
                        if (null != pSink.m_BeforeAddPartDelegate && pSink.m_BeforeAddPartDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: subscribe BeforeAddPart once, then remove it. cnt is 1,
                                // so the connection point is released here and a later add of any
                                // event calls Init again.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterAddPart
        public event INestEventsEvents_AfterAddPartEventHandler AfterAddPart
        {
            // Adds an AfterAddPart handler. Under the lock, the null test on m_ConnectionPoint and
            // the call to Init cannot interleave with another add, so only one connection point is
            // created.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterAddPartDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // The first matching sink in subscription order is the one removed; for
                        // duplicates that is the earliest one added.
                        if (null != pSink.m_AfterAddPartDelegate && pSink.m_AfterAddPartDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Once released, earlier cookies belong to the old connection
                                // point; sinks added afterwards get cookies from the new one
                                // returned by Init.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeAddSheet
        public event INestEventsEvents_BeforeAddSheetEventHandler BeforeAddSheet
        {
            // Adds a BeforeAddSheet handler with its own sink and cookie. The sink is listed in
            // the order of subscription, which is also the order remove scans.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeAddSheetDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Example: handler H added twice gives sinks [S1, S2] holding H; one
                        // remove matches S1 at index 0, leaving S2 advised and listed.
                        if (null != pSink.m_BeforeAddSheetDelegate && pSink.m_BeforeAddSheetDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // The list object is dropped rather than cleared, so the next Init
                                // allocates a new one.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterAddSheet
        public event INestEventsEvents_AfterAddSheetEventHandler AfterAddSheet
        {
            // Adds an AfterAddSheet handler. Advise is made on the shared connection point, so the
            // source sees one more sink for each handler added to any event.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterAddSheetDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    // index never passes cnt - 1 before a match, and the loop exits as soon as
                    // RemoveAt changes the list.
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        if (null != pSink.m_AfterAddSheetDelegate && pSink.m_AfterAddSheetDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            // With three sinks listed, removing this one sees cnt = 3, so the
                            // connection and the other two sinks stay in place.
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeDeleteNestList
        public event INestEventsEvents_BeforeDeleteNestListEventHandler BeforeDeleteNestList
        {
            // Adds a BeforeDeleteNestList handler. Subscribing does not check for an existing
            // identical handler; duplicates are allowed.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeDeleteNestListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // The null check keeps Equals from being called on the empty field of a
                        // sink that serves a different event.
                        if (null != pSink.m_BeforeDeleteNestListDelegate && pSink.m_BeforeDeleteNestListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Disconnects only after the matched sink has been unadvised, so
                                // the connection point is still valid for the Unadvise call above.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterDeleteNestList
        public event INestEventsEvents_AfterDeleteNestListEventHandler AfterDeleteNestList
        {
            // Adds an AfterDeleteNestList handler, connecting first if no connection point is
            // held.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterDeleteNestListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // A handler stored for AfterDeleteNestList is found only by this remove
                        // accessor, even if the same object handles other events through other
                        // delegates.
                        if (null != pSink.m_AfterDeleteNestListDelegate && pSink.m_AfterDeleteNestListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // Both fields go null together here, keeping them null or non-null
                                // as a pair.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeDeleteSheetList
        public event INestEventsEvents_BeforeDeleteSheetListEventHandler BeforeDeleteSheetList
        {
            // Adds a BeforeDeleteSheetList handler; the cookie returned by Advise is what later
            // identifies this subscription to the source.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeDeleteSheetListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Matching uses value equality of delegates, not reference equality, so
                        // the caller need not keep the exact delegate instance it added.
                        if (null != pSink.m_BeforeDeleteSheetListDelegate && pSink.m_BeforeDeleteSheetListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: sinks [P] only; removing P sees cnt = 1, so after
                                // Unadvise the connection point is released and the provider is
                                // unconnected.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterDeleteSheetList
        public event INestEventsEvents_AfterDeleteSheetListEventHandler AfterDeleteSheetList
        {
            // Adds an AfterDeleteSheetList handler. If Advise throws, Init's list and connection
            // point stay in place, holding no new entry.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterDeleteSheetListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Any earlier sinks in the list that belong to other events are passed
                        // over here because their AfterDeleteSheetList field is null.
                        if (null != pSink.m_AfterDeleteSheetListDelegate && pSink.m_AfterDeleteSheetListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // The list is nulled here only when the match was its sole entry,
                                // so no listed sink is dropped without being unadvised.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeAddFile
        public event INestEventsEvents_BeforeAddFileEventHandler BeforeAddFile
        {
            // Adds a BeforeAddFile handler through a new sink, which is advised and then listed.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeAddFileDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // With no BeforeAddFile sinks listed, the scan visits every entry and
                        // returns without unadvising anything.
                        if (null != pSink.m_BeforeAddFileDelegate && pSink.m_BeforeAddFileDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Release happens inside the lock, so no concurrent add can advise
                                // on this connection point while it is being released.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterAddFile
        public event INestEventsEvents_AfterAddFileEventHandler AfterAddFile
        {
            // Adds an AfterAddFile handler. The lock covers Init, Advise and the list update in
            // this accessor.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterAddFileDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    // cnt is captured once; the list does not change during the scan until the
                    // matching entry is removed and the loop breaks.
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        if (null != pSink.m_AfterAddFileDelegate && pSink.m_AfterAddFileDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // If other sinks remain, for this or any other event, this block
                                // is skipped and they keep receiving calls through the same
                                // connection point.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeDeletePart
        public event INestEventsEvents_BeforeDeletePartEventHandler BeforeDeletePart
        {
            // Adds a BeforeDeletePart handler; the sink's field for this event is the only one
            // that gets set.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeDeletePartDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Sinks made for other events never match here, because their
                        // BeforeDeletePart field stays null.
                        if (null != pSink.m_BeforeDeletePartDelegate && pSink.m_BeforeDeletePartDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: sinks [E, F] where F is this handler; cnt = 2, so only
                                // F is unadvised and removed and E keeps the connection alive.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterDeletePart
        public event INestEventsEvents_AfterDeletePartEventHandler AfterDeletePart
        {
            // Adds an AfterDeletePart handler. Each call costs one Advise on the source, so
            // repeated subscriptions add one source-side registration each.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterDeletePartDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Only one sink is removed per call, even when several sinks hold equal
                        // AfterDeletePart handlers.
                        if (null != pSink.m_AfterDeletePartDelegate && pSink.m_AfterDeletePartDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // After this, a remove for any event returns at the null list
                                // check until a new add reconnects.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeOrderList
        public event INestEventsEvents_BeforeOrderListEventHandler BeforeOrderList
        {
            // Adds a BeforeOrderList handler; Init runs only when m_ConnectionPoint is null, so
            // existing sinks and their list are kept.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeOrderListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Equality is checked against the handler stored for BeforeOrderList, the
                        // field that this event's add accessor fills.
                        if (null != pSink.m_BeforeOrderListDelegate && pSink.m_BeforeOrderListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: an add followed by a remove of BeforeOrderList alone
                                // runs Init once and releases once, returning both fields to null.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterOrderList
        public event INestEventsEvents_AfterOrderListEventHandler AfterOrderList
        {
            // Adds an AfterOrderList handler under the provider lock, listing the sink after its
            // Advise succeeds.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterOrderListDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Sinks are compared in subscription order, so with duplicates the oldest
                        // AfterOrderList subscription goes first.
                        if (null != pSink.m_AfterOrderListDelegate && pSink.m_AfterOrderListDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Reached only when the matched sink was the last listed one, with
                                // cnt = 1.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforePlacePart
        public event INestEventsEvents_BeforePlacePartEventHandler BeforePlacePart
        {
            // Adds a BeforePlacePart handler. One connection point serves this and every other
            // event, so no per-event connection is created.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforePlacePartDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // The short-circuit null check means a sink for another event costs one
                        // field read and no Equals call.
                        if (null != pSink.m_BeforePlacePartDelegate && pSink.m_BeforePlacePartDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Disconnecting here also clears the state that every other
                                // event's add and remove accessors read.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterPlacePart
        public event INestEventsEvents_AfterPlacePartEventHandler AfterPlacePart
        {
            // Adds an AfterPlacePart handler; the cookie is saved on the sink so this accessor's
            // remove can unadvise it later.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterPlacePartDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // A removal with a handler that differs only in target, such as a method
                        // bound to another instance, does not match.
                        if (null != pSink.m_AfterPlacePartDelegate && pSink.m_AfterPlacePartDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: three AfterPlacePart subscriptions give cnt values of
                                // 3, 2 and 1 on successive removals, so only the third removal
                                // disconnects.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforePlaceSheet
        public event INestEventsEvents_BeforePlaceSheetEventHandler BeforePlaceSheet
        {
            // Adds a BeforePlaceSheet handler through its own sink, connecting first when needed.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforePlaceSheetDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Sinks from other events are skipped by the null check, and only an equal
                        // BeforePlaceSheet handler ends the scan.
                        if (null != pSink.m_BeforePlaceSheetDelegate && pSink.m_BeforePlaceSheetDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Once no sinks remain, the connection point is released rather
                                // than kept open for later adds.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// AfterPlaceSheet
        public event INestEventsEvents_AfterPlaceSheetEventHandler AfterPlaceSheet
        {
            // Adds an AfterPlaceSheet handler. Nothing else in the list changes; earlier sinks and
            // cookies are left as they are.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_AfterPlaceSheetDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // The matched sink is removed and unadvised in the same step, under the
                        // lock, so no other accessor sees it half removed.
                        if (null != pSink.m_AfterPlaceSheetDelegate && pSink.m_AfterPlaceSheetDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: sinks [Q] for AfterPlaceSheet; cnt = 1, so after
                                // Unadvise the connection is released and both fields are nulled.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// BeforeDoNest
        public event INestEventsEvents_BeforeDoNestEventHandler BeforeDoNest
        {
            // Adds a BeforeDoNest handler by the same lazy connect, advise and list steps as every
            // other event.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_BeforeDoNestDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Handlers for BeforeDoNest are held only in this field, so this is the
                        // only remove accessor that can match them.
                        if (null != pSink.m_BeforeDoNestDelegate && pSink.m_BeforeDoNestDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Skipped while other sinks remain; cnt above 1 means at least one
                                // other subscription still needs the connection.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// NestingComplete
        public event INestEventsEvents_NestingCompleteEventHandler NestingComplete
        {
            // Adds a NestingComplete handler. Its sink stays advised until a matching remove or
            // until the connection point is released.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_NestingCompleteDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Comparison uses the NestingComplete field alone; sinks for the Before
                        // and After events are passed over.
                        if (null != pSink.m_NestingCompleteDelegate && pSink.m_NestingCompleteDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: with sinks for NestingComplete and SheetComplete
                                // listed, removing NestingComplete sees cnt = 2 and leaves the
                                // connection open for SheetComplete.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// SheetComplete
        public event INestEventsEvents_SheetCompleteEventHandler SheetComplete
        {
            // Adds a SheetComplete handler; like every add, it leaves the provider connected with
            // at least this sink listed.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_SheetCompleteDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // A SheetComplete handler matches only a sink made by this event's add
                        // accessor.
                        if (null != pSink.m_SheetCompleteDelegate && pSink.m_SheetCompleteDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Release follows Unadvise, so the sink is detached from the
                                // source before the connection point reference is dropped.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// PartConfigured
        public event INestEventsEvents_PartConfiguredEventHandler PartConfigured
        {
            // Adds a PartConfigured handler through a new advised sink, connecting first if
            // needed.
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    INestEventsEvents_SinkHelper pSink = new INestEventsEvents_SinkHelper();
                    int cookie = 0;
                    m_ConnectionPoint.Advise(pSink, out cookie);
                    pSink.m_dwCookie = cookie;
                    pSink.m_PartConfiguredDelegate = value;
                    m_aEventSinkHelpers.Add(pSink);
                }
            }

            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                        // Only the first PartConfigured sink equal to the handler is taken; any
                        // later duplicates stay advised.
                        if (null != pSink.m_PartConfiguredDelegate && pSink.m_PartConfiguredDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                            if (cnt <= 1)
                            {
                                // Example: removing the last of all subscriptions here, with cnt =
                                // 1, disconnects the provider for every event.
                                Marshal.ReleaseComObject((object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// The container given to the constructor; Init uses it on each reconnect to look up a new
        /// connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Sinks in subscription order, one per successful add, each holding one handler and its
        /// cookie. It is null until the first add and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// The connection point every sink is advised on. It is null whenever the sink list is
        /// null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Stores the event source as a connection point container. No connection is made here; the
        /// first add does that through Init.
        /// </summary>
        public INestEventsEvents_EventProvider(Object container)
        {
            // The cast throws InvalidCastException at construction if the object is not a
            // connection point container, rather than at the first subscription.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }
    }
}
