/*
 * Bridges COM connection-point events to .NET delegates. Each subscription to any event below
 * advises the source's connection point with its own sink helper, then keeps that helper, its
 * cookie and the one delegate it carries in a single list shared by all events. The connection
 * point is looked up lazily through Init on the first subscription. When the last remaining helper
 * is unadvised, the connection point is released and the list dropped, so a later subscription
 * starts over with a fresh lookup. Every add and remove accessor locks on the provider instance,
 * so changes to different events are serialized against one another. Warning 1591, about missing
 * XML documentation on visible members, is switched off for the file.
 */
#pragma warning disable 1591


namespace EvreMex
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;


    internal sealed partial class _IGPSInterfaceEvents_EventProvider : _IGPSInterfaceEvents_Event, IDisposable
    {
        #region Private Variables
        /// <summary>
        /// The source object viewed as a connection-point container. The constructor sets it once,
        /// and only Init reads it, to look up the event connection point; nothing in this class
        /// releases it.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful subscription, across every event, in subscription
        /// order. Removal scans from index 0, so the earliest matching entry goes first. It is null
        /// before the first subscription and again after the last helper is removed; Init installs
        /// a fresh empty list.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// The connection point that every Advise and Unadvise goes through. Null means no live
        /// connection: each add accessor checks it and calls Init. It is set back to null right
        /// after being released when the last helper is removed.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        #endregion

        #region Helper Functions
        /// <summary>
        /// Looks up the connection point for the event interface and starts an empty helper list.
        /// Callers invoke it only while holding the lock and only when m_ConnectionPoint is null,
        /// so it runs at the first subscription and again after each full teardown.
        /// </summary>
        private void Init()
        {
            // The interface ID the connection point must serve, built from a fixed 16-byte array.
            // Advise then requires every sink passed to it to support that interface.
            Guid iidEvent = new Guid(new byte[] { 0xe5, 13, 0x34, 0x94, 0x7c, 0x7d, 0xf8, 0x49, 0xb3, 0xc1, 0xd8, 11, 0xde, 0x49, 0x19, 0x5c });
            // The connection point found is written straight into the field through the out
            // argument. From then on, a non-null m_ConnectionPoint is all the add accessors check
            // before calling Advise.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref iidEvent, out this.m_ConnectionPoint);
            // Created only after the lookup call returns, so a lookup that throws leaves no fresh
            // empty list behind.
            this.m_aEventSinkHelpers = new ArrayList();
        }
        #endregion

        #region _IGPSInterfaceEvents_Event Members

        /// <summary>
        /// Subscribing attaches a new COM sink for this one handler. Unsubscribing detaches the
        /// first sink whose DataUpdate delegate equals the handler. Each event below repeats this
        /// add/remove pattern, differing only in which delegate field of the sink helper is set and
        /// compared.
        /// </summary>
        public event _IGPSInterfaceEvents_DataUpdateEventHandler DataUpdate
        {
            add
            {
                // Locks on the provider itself, the same lock every accessor in the class takes.
                // This keeps an add on one event from interleaving with a teardown triggered by
                // removing the last handler of another event.
                lock (this)
                {
                    // Null both before the first subscription and after the last handler was
                    // removed. Init here therefore either connects for the first time or
                    // reconnects after a teardown.
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    // Each handler gets its own sink helper rather than sharing one. Subscribing
                    // the same handler twice creates two helpers, two cookies and two list
                    // entries.
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    // Registers the sink with the COM source; the returned cookie identifies this
                    // registration for the later Unadvise. If Advise throws, the helper never
                    // reaches the list, so the list holds only registered sinks.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    // Cookie and delegate are stored on the helper before it is listed, so every
                    // listed helper carries what the remove accessor needs to match and unadvise
                    // it.
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_DataUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            // Removing a handler that was never added, or removing before any add, finds no match
            // and changes nothing. A null handler never matches either, because a delegate's
            // Equals returns false for null.
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        // The loop ends with break immediately after RemoveAt, so this count, read
                        // before the removal, is never used to index the shortened list.
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Delegate equality compares target and method, so a newly created
                            // delegate for the same instance method matches the one stored at
                            // subscription. The null check lets helpers that hold no DataUpdate
                            // delegate be skipped without calling Equals.
                            if ((sinkHelper.m_DataUpdateDelegate != null) && sinkHelper.m_DataUpdateDelegate.Equals(value))
                            {
                                // Only the first matching entry is removed, at its own index, and
                                // then its own cookie ends the COM registration that entry made.
                                // Other helpers, including ones for the same handler, keep their
                                // registrations.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // count is the size before RemoveAt, so count <= 1 means the list
                                // has just become empty. Example: with one handler on DataUpdate
                                // and one on NtripError, removing the DataUpdate one sees count 2
                                // and the connection stays. Removing the NtripError one then sees
                                // count 1 and tears down.
                                if (count <= 1)
                                {
                                    // Releases the runtime callable wrapper's reference to the
                                    // connection point. It and the list are then nulled, so the
                                    // next add goes through Init and looks the connection point up
                                    // again.
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stops after one match, so a handler subscribed twice needs two
                                // removals to detach both sinks.
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same subscription pattern as DataUpdate, keyed on m_SatsUpdateDelegate. A handler added
        /// here cannot be detached through another event's remove accessor, because each remove
        /// compares only its own delegate field, and only this add accessor sets this one.
        /// </summary>
        public event _IGPSInterfaceEvents_SatsUpdateEventHandler SatsUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    // Reached after the connection check, so the first SatsUpdate subscription on
                    // a fresh provider costs one FindConnectionPoint plus one Advise; later ones
                    // cost only an Advise.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_SatsUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_SatsUpdateDelegate != null) && sinkHelper.m_SatsUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same pattern with m_RefStationUpdateDelegate. Its helpers share the one list
        /// and connection point with every other event, so its removal triggers the shared teardown
        /// only when it holds the last helper of all.
        /// </summary>
        public event _IGPSInterfaceEvents_RefStationUpdateEventHandler RefStationUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_RefStationUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_RefStationUpdateDelegate != null) && sinkHelper.m_RefStationUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Example: if a RefStationUpdate handler is the only subscription,
                                // removing it sees count 1 and releases the connection point. The
                                // next subscription to any event then reconnects through Init.
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_BatteryUpdateDelegate; each handler costs one list entry and one
        /// COM registration for as long as it stays subscribed.
        /// </summary>
        public event _IGPSInterfaceEvents_BatteryUpdateEventHandler BatteryUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    // The cookie starts at 0 only to satisfy definite assignment; Advise's out
                    // parameter overwrites it, and that returned value is what Unadvise later
                    // receives.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_BatteryUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_BatteryUpdateDelegate != null) && sinkHelper.m_BatteryUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_ModemResponseDelegate. The remove scan runs over helpers of
        /// every event, so its cost grows with the total number of subscriptions, not just
        /// ModemResponse ones.
        /// </summary>
        public event _IGPSInterfaceEvents_ModemResponseEventHandler ModemResponse
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_ModemResponseDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // When two ModemResponse entries hold equal delegates, the lower index
                            // matches first, so the earlier subscription is the one unadvised.
                            if ((sinkHelper.m_ModemResponseDelegate != null) && sinkHelper.m_ModemResponseDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_PacketDelegate. A combined (multicast) delegate subscribed in
        /// one += is stored as one helper. It matches on removal only when the delegate passed in
        /// has an equal invocation list.
        /// </summary>
        public event _IGPSInterfaceEvents_PacketEventHandler Packet
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_PacketDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    // The list is null once every helper has been removed, so a Packet remove
                    // after teardown skips the loop and leaves all state unchanged.
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_PacketDelegate != null) && sinkHelper.m_PacketDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_NmeaOutputDelegate. Subscribing with a lambda and later removing
        /// a separately written lambda with the same body does not match, because the two are
        /// different methods; the first stays advised.
        /// </summary>
        public event _IGPSInterfaceEvents_NmeaOutputEventHandler NmeaOutput
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    // Advise is called while the provider's lock is held, so any other subscriber
                    // on another thread waits until this COM call returns.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_NmeaOutputDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_NmeaOutputDelegate != null) && sinkHelper.m_NmeaOutputDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_DatumRTCMParametersUpdateDelegate. Example: after subscriptions
        /// to DataUpdate, SatsUpdate and this event, its helper sits at index 2, and its removal
        /// sees count 3 and keeps the connection.
        /// </summary>
        public event _IGPSInterfaceEvents_DatumRTCMParametersUpdateEventHandler DatumRTCMParametersUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_DatumRTCMParametersUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_DatumRTCMParametersUpdateDelegate != null) && sinkHelper.m_DatumRTCMParametersUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_DatumRTCMGridResidualsUpdateDelegate. Subscribing after a
        /// teardown creates a new list, so index positions restart at 0 and earlier cookies are not
        /// reused by this class.
        /// </summary>
        public event _IGPSInterfaceEvents_DatumRTCMGridResidualsUpdateEventHandler DatumRTCMGridResidualsUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_DatumRTCMGridResidualsUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_DatumRTCMGridResidualsUpdateDelegate != null) && sinkHelper.m_DatumRTCMGridResidualsUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_NtripErrorDelegate. Removing the last helper, even if it belongs
        /// to this event, releases the connection point shared with every other event.
        /// </summary>
        public event _IGPSInterfaceEvents_NtripErrorEventHandler NtripError
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_NtripErrorDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // A helper created by another event's add accessor does not carry this
                            // handler in m_NtripErrorDelegate, so even the same delegate object
                            // subscribed to DataUpdate is not found here.
                            if ((sinkHelper.m_NtripErrorDelegate != null) && sinkHelper.m_NtripErrorDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_GPSTiltDataUpdateDelegate. An add that follows a teardown runs
        /// Init first, so the connection point is looked up again before this sink is advised.
        /// </summary>
        public event _IGPSInterfaceEvents_GPSTiltDataUpdateEventHandler GPSTiltDataUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_GPSTiltDataUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_GPSTiltDataUpdateDelegate != null) && sinkHelper.m_GPSTiltDataUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_GPSReceiverFileListUpdateDelegate. Its add accessor stores the
        /// handler only on its own new helper, never on helpers already in the list.
        /// </summary>
        public event _IGPSInterfaceEvents_GPSReceiverFileListUpdateEventHandler GPSReceiverFileListUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_GPSReceiverFileListUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_GPSReceiverFileListUpdateDelegate != null) && sinkHelper.m_GPSReceiverFileListUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_GPSSessionListUpdateDelegate. Example: two removals of the same
        /// handler after one subscription unadvise once; the second finds no match, or finds a null
        /// list if that was the last helper.
        /// </summary>
        public event _IGPSInterfaceEvents_GPSSessionListUpdateEventHandler GPSSessionListUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_GPSSessionListUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_GPSSessionListUpdateDelegate != null) && sinkHelper.m_GPSSessionListUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_GPSDataLoggingInfoUpdateDelegate. Every subscription adds
        /// exactly one entry and every successful removal takes exactly one away, keeping list
        /// length equal to live registrations.
        /// </summary>
        public event _IGPSInterfaceEvents_GPSDataLoggingInfoUpdateEventHandler GPSDataLoggingInfoUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_GPSDataLoggingInfoUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_GPSDataLoggingInfoUpdateDelegate != null) && sinkHelper.m_GPSDataLoggingInfoUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_GPSDataLoggingFileStreamDelegate. Because add and remove share
        /// the provider lock, a removal that empties the list cannot run while an add for this
        /// event is between Init and Advise.
        /// </summary>
        public event _IGPSInterfaceEvents_GPSDataLoggingFileStreamEventHandler GPSDataLoggingFileStream
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_GPSDataLoggingFileStreamDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_GPSDataLoggingFileStreamDelegate != null) && sinkHelper.m_GPSDataLoggingFileStreamDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_GNSSConnectionUpdateDelegate. A handler subscribed to both this
        /// event and another becomes two helpers, each removed independently through its own event.
        /// </summary>
        public event _IGPSInterfaceEvents_GNSSConnectionUpdateEventHandler GNSSConnectionUpdate
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_GNSSConnectionUpdateDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_GNSSConnectionUpdateDelegate != null) && sinkHelper.m_GNSSConnectionUpdateDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern keyed on m_NtripByteCountDelegate. Its teardown path, like that of every
        /// other event, nulls the list as well as the connection point, so Init is the only way
        /// subscriptions resume.
        /// </summary>
        public event _IGPSInterfaceEvents_NtripByteCountEventHandler NtripByteCount
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IGPSInterfaceEvents_SinkHelper sinkHelper = new _IGPSInterfaceEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_NtripByteCountDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; index < count; index++)
                        {
                            _IGPSInterfaceEvents_SinkHelper sinkHelper = (_IGPSInterfaceEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((sinkHelper.m_NtripByteCountDelegate != null) && sinkHelper.m_NtripByteCountDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }
        #endregion
       #region IDisposable Members
        /// <summary>
        /// Only stores the container; no COM call is made until the first subscription. The cast
        /// throws InvalidCastException if the object does not implement IConnectionPointContainer,
        /// so a wrong source fails here rather than at first use.
        /// </summary>
        public _IGPSInterfaceEvents_EventProvider(Object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Runs the object's finalization now instead of leaving it to the garbage collector. This
        /// method itself does not unadvise helpers or touch the connection-point fields.
        /// </summary>
        public void Dispose()
        {
            // Looks up the non-public Finalize through typeof(object) and invokes it on this
            // instance. Reflection calls virtual methods with virtual dispatch, so the Finalize
            // resolved for this object's type is what runs. An exception thrown there arrives
            // wrapped in TargetInvocationException, and the next line is then skipped.
            typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);

            // Called after the invoke so the collector does not run the same finalization a second
            // time.
            GC.SuppressFinalize(this);
        }
       #endregion
    }
}
