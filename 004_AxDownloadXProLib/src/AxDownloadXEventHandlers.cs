/*
 * One delegate type per callback of DownloadXProLib's _IDownloadXEvents, seven in all, named like
 * that library's callback delegates. Those take the callback's values as separate parameters,
 * while these bundle them into one event object, so each type differs from its namesake and the
 * two cannot be swapped across the namespaces.
 */
namespace AxDownloadXProLib
{
    /// <summary>
    /// The handlers of AxDownloadX's events: the control as sender and the event's values in e.
    /// </summary>
    public delegate void _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler(object sender, _IDownloadXEvents_OnGetFileSizeLastModifiedEvent e);
    public delegate void _IDownloadXEvents_OnDownloadCompleteEventHandler(object sender, _IDownloadXEvents_OnDownloadCompleteEvent e);
    public delegate void _IDownloadXEvents_OnFileDownloadCompleteEventHandler(object sender, _IDownloadXEvents_OnFileDownloadCompleteEvent e);
    public delegate void _IDownloadXEvents_OnFileDownloadProgressEventHandler(object sender, _IDownloadXEvents_OnFileDownloadProgressEvent e);
    public delegate void _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler(object sender, _IDownloadXEvents_OnFileSegmentDownloadProgressEvent e);
    public delegate void _IDownloadXEvents_OnFileDownloadStartEventHandler(object sender, _IDownloadXEvents_OnFileDownloadStartEvent e);
    public delegate void _IDownloadXEvents_OnFileDownloadResumeEventHandler(object sender, _IDownloadXEvents_OnFileDownloadResumeEvent e);
}
