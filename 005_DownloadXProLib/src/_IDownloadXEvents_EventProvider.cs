/*
 * Bridges COM connection-point events from a source object to .NET delegates, one delegate per
 * event kind. The container is stored at construction, but the connection point is only looked up
 * on the first handler added. Each add pair creates a new sink helper, advises it on the shared
 * connection point and records its cookie. Each remove pair finds the first helper holding an
 * equal delegate, unadvises it, and releases the connection point once the last helper is gone.
 * All add and remove calls lock on this instance, so they share the helper list and connection
 * point one caller at a time.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices.ComTypes;

namespace DownloadXProLib
{
    internal sealed partial class _IDownloadXEvents_EventProvider : _IDownloadXEvents_Event, IDisposable
    {
        /// <summary>
        /// Assigned once by the constructor and used only by Init to locate the connection point
        /// again whenever a new subscription cycle starts.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds every sink helper currently advised, across all event kinds. It is null before the
        /// first add and again after the last helper is removed, the same times the connection
        /// point is null.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Shared by all subscriptions; a null value means no connection is held and the next add
        /// must call Init first.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs inside the caller's lock. It finds the connection point by the GUID of the
        /// _IDownloadXEvents interface and starts an empty helper list, so a later subscription
        /// cycle never sees helpers from an earlier one.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP = null;
            Guid riid = typeof(_IDownloadXEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each call advises its own helper, so adding the same delegate twice produces two helpers
        /// and two cookies, and the handler is called twice per event.
        /// </summary>
        public void add_OnGetFileSizeLastModified(_IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler h)
        {
            lock (this)
            {
                // The connection point is null both before any subscription and after the last one
                // is removed, so this check also reconnects after a full unsubscribe.
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                // The connection point returns the cookie that Unadvise later needs for this one
                // helper. If Advise throws, the helper is never added to the list.
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                // Only this delegate slot is filled on the helper, which lets the remove methods
                // tell event kinds apart by checking their own slot for null.
                esh.m_OnGetFileSizeLastModifiedDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// Nothing happens if no helper matches or if nothing has been added since the last full
        /// release.
        /// </summary>
        public void remove_OnGetFileSizeLastModified(_IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                // This is the count before removal. A value of 1 therefore means the list is now
                // empty after RemoveAt.
                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Delegate.Equals matches on the same target and method, so an equivalent
                    // delegate instance also unsubscribes. Helpers for other event kinds have null
                    // here and are skipped.
                    if (esh.m_OnGetFileSizeLastModifiedDelegate != null && esh.m_OnGetFileSizeLastModifiedDelegate.Equals(h))
                    {
                        // Removing inside the loop is safe only because the break below ends the
                        // loop right after, before any shifted index is read.
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        // Example: with an OnDownloadComplete helper and an OnFileDownloadProgress
                        // helper listed, removing the first sees cnt 2 and keeps the connection.
                        // Removing the second then sees cnt 1 and releases it.
                        if (cnt == 1)
                        {
                            // Drops the runtime's reference to the connection point. Nulling both
                            // fields afterwards returns the provider to its initial state, so the
                            // next add calls Init again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        // Stops after the first match, so one call removes only one of several
                        // duplicate subscriptions.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same advise-per-handler steps as the other add methods, storing the delegate
        /// in the download-complete slot.
        /// </summary>
        public void add_OnDownloadComplete(_IDownloadXEvents_OnDownloadCompleteEventHandler h)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                esh.m_OnDownloadCompleteDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// Matches only helpers whose download-complete slot is set, then applies the same
        /// last-helper release as the other remove methods.
        /// </summary>
        public void remove_OnDownloadComplete(_IDownloadXEvents_OnDownloadCompleteEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (esh.m_OnDownloadCompleteDelegate != null && esh.m_OnDownloadCompleteDelegate.Equals(h))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        if (cnt == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Each subscription gets its own helper and cookie. Only the file-download-complete slot
        /// is filled.
        /// </summary>
        public void add_OnFileDownloadComplete(_IDownloadXEvents_OnFileDownloadCompleteEventHandler h)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                esh.m_OnFileDownloadCompleteDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// Because the helper list is shared, this removal releases the connection point only if no
        /// helpers of any kind remain.
        /// </summary>
        public void remove_OnFileDownloadComplete(_IDownloadXEvents_OnFileDownloadCompleteEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (esh.m_OnFileDownloadCompleteDelegate != null && esh.m_OnFileDownloadCompleteDelegate.Equals(h))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        if (cnt == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Advises a fresh helper and records the progress delegate together with its cookie.
        /// </summary>
        public void add_OnFileDownloadProgress(_IDownloadXEvents_OnFileDownloadProgressEventHandler h)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                esh.m_OnFileDownloadProgressDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// A progress handler that was never added leaves the list and connection point untouched.
        /// </summary>
        public void remove_OnFileDownloadProgress(_IDownloadXEvents_OnFileDownloadProgressEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (esh.m_OnFileDownloadProgressDelegate != null && esh.m_OnFileDownloadProgressDelegate.Equals(h))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        if (cnt == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Uses the same lazy Init and per-handler advise as the other add methods, for the
        /// segment-progress slot.
        /// </summary>
        public void add_OnFileSegmentDownloadProgress(_IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler h)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                esh.m_OnFileSegmentDownloadProgressDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// Removes only the first helper whose segment-progress delegate equals the argument.
        /// </summary>
        public void remove_OnFileSegmentDownloadProgress(_IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (esh.m_OnFileSegmentDownloadProgressDelegate != null && esh.m_OnFileSegmentDownloadProgressDelegate.Equals(h))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        if (cnt == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Stores the start delegate on a newly advised helper. Other slots on that helper stay
        /// null.
        /// </summary>
        public void add_OnFileDownloadStart(_IDownloadXEvents_OnFileDownloadStartEventHandler h)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                esh.m_OnFileDownloadStartDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// Unadvises using the cookie saved when the matching start handler was added.
        /// </summary>
        public void remove_OnFileDownloadStart(_IDownloadXEvents_OnFileDownloadStartEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (esh.m_OnFileDownloadStartDelegate != null && esh.m_OnFileDownloadStartDelegate.Equals(h))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        if (cnt == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same lazy connection and per-handler advise as the other add methods, for
        /// the resume slot.
        /// </summary>
        public void add_OnFileDownloadResume(_IDownloadXEvents_OnFileDownloadResumeEventHandler h)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();

                _IDownloadXEvents_SinkHelper esh = new _IDownloadXEvents_SinkHelper();

                int dwCookie;
                m_ConnectionPoint.Advise(esh, out dwCookie);

                esh.m_dwCookie = dwCookie;
                esh.m_OnFileDownloadResumeDelegate = h;

                m_aEventSinkHelpers.Add(esh);
            }
        }
        /// <summary>
        /// If this is the last helper of any kind, the connection point is released and both fields
        /// are reset to null.
        /// </summary>
        public void remove_OnFileDownloadResume(_IDownloadXEvents_OnFileDownloadResumeEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;

                int cnt = m_aEventSinkHelpers.Count;
                for (int index = 0; index < cnt; index++)
                {
                    _IDownloadXEvents_SinkHelper esh = (_IDownloadXEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (esh.m_OnFileDownloadResumeDelegate != null && esh.m_OnFileDownloadResumeDelegate.Equals(h))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                        if (cnt == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);

                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break;
                    }
                }
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException if the container does not implement
        /// IConnectionPointContainer. No COM call is made here; the lookup waits for the first add.
        /// </summary>
        public _IDownloadXEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Disconnect is called before finalization is suppressed, so if Disconnect throws,
            // finalization stays enabled.
            this.Disconnect();
            GC.SuppressFinalize(this);
        }
    }
}
