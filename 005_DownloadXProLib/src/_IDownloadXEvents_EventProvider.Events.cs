using System;
using System.Runtime.InteropServices;

namespace DownloadXProLib
{
    /// <summary>
    /// The other part of the event provider: the add_/remove_ methods of the first part carry the
    /// work, and the events of _IDownloadXEvents_Event hand on to them.
    /// </summary>
    internal sealed partial class _IDownloadXEvents_EventProvider
    {
        event _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler _IDownloadXEvents_Event.OnGetFileSizeLastModified
        {
            add { add_OnGetFileSizeLastModified(value); }
            remove { remove_OnGetFileSizeLastModified(value); }
        }

        event _IDownloadXEvents_OnDownloadCompleteEventHandler _IDownloadXEvents_Event.OnDownloadComplete
        {
            add { add_OnDownloadComplete(value); }
            remove { remove_OnDownloadComplete(value); }
        }

        event _IDownloadXEvents_OnFileDownloadCompleteEventHandler _IDownloadXEvents_Event.OnFileDownloadComplete
        {
            add { add_OnFileDownloadComplete(value); }
            remove { remove_OnFileDownloadComplete(value); }
        }

        event _IDownloadXEvents_OnFileDownloadProgressEventHandler _IDownloadXEvents_Event.OnFileDownloadProgress
        {
            add { add_OnFileDownloadProgress(value); }
            remove { remove_OnFileDownloadProgress(value); }
        }

        event _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler _IDownloadXEvents_Event.OnFileSegmentDownloadProgress
        {
            add { add_OnFileSegmentDownloadProgress(value); }
            remove { remove_OnFileSegmentDownloadProgress(value); }
        }

        event _IDownloadXEvents_OnFileDownloadStartEventHandler _IDownloadXEvents_Event.OnFileDownloadStart
        {
            add { add_OnFileDownloadStart(value); }
            remove { remove_OnFileDownloadStart(value); }
        }

        event _IDownloadXEvents_OnFileDownloadResumeEventHandler _IDownloadXEvents_Event.OnFileDownloadResume
        {
            add { add_OnFileDownloadResume(value); }
            remove { remove_OnFileDownloadResume(value); }
        }

        ~_IDownloadXEvents_EventProvider()
        {
            Disconnect();
        }

        /// <summary>
        /// Called by Dispose and the finalizer: unadvises every sink that is still connected and
        /// releases the connection point, so that the next add starts again with Init.
        /// </summary>
        private void Disconnect()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    return;

                foreach (_IDownloadXEvents_SinkHelper esh in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(esh.m_dwCookie);

                // Only a real COM connection point has a reference count to release.
                if (Marshal.IsComObject(m_ConnectionPoint))
                    Marshal.ReleaseComObject(m_ConnectionPoint);

                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }
}
