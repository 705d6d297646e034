/*
 * Turns each callback of the DownloadXProLib._IDownloadXEvents interface into an event on the
 * owning AxDownloadX wrapper. Each handler packs its arguments, in the same order, into the
 * matching _IDownloadXEvents_*Event object and passes it to the parent's RaiseOn… method, with the
 * parent as sender. The parent reference is the only state, and it is set once by the constructor.
 */
using System;
using Microsoft.Win32;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Security.Permissions;

namespace AxDownloadXProLib
{
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so COM callers reach this
    /// object only through the interfaces it implements, here _IDownloadXEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
      
    public class AxDownloadXEventMulticaster : DownloadXProLib._IDownloadXEvents 
    {       
        
        /// <summary>
        /// Every handler dereferences this field, so a null parent makes each callback throw
        /// NullReferenceException instead of raising an event.
        /// </summary>
        private AxDownloadX parent ;
        
        public AxDownloadXEventMulticaster( AxDownloadX parent ) {
            this.parent = parent;
        }   
        
        /// <summary>
        /// The size and last-modified values arrive as strings and are passed on unparsed, so any
        /// parsing is left to the subscribers.
        /// </summary>
        public virtual void OnGetFileSizeLastModified(System.String url, System.String fileSize, System.String lastModified)
        {
            _IDownloadXEvents_OnGetFileSizeLastModifiedEvent onGetFileSizeLastModifiedEvent = new _IDownloadXEvents_OnGetFileSizeLastModifiedEvent(url, fileSize, lastModified);
            this.parent.RaiseOnOnGetFileSizeLastModified(this.parent, onGetFileSizeLastModifiedEvent);
            
        }
        public virtual void OnDownloadComplete(bool result)
        {
            _IDownloadXEvents_OnDownloadCompleteEvent onDownloadCompleteEvent = new _IDownloadXEvents_OnDownloadCompleteEvent(result);
            this.parent.RaiseOnOnDownloadComplete(this.parent, onDownloadCompleteEvent);
            
        }
        public virtual void OnFileDownloadComplete(int fileId, bool result)
        {
            _IDownloadXEvents_OnFileDownloadCompleteEvent onFileDownloadCompleteEvent = new _IDownloadXEvents_OnFileDownloadCompleteEvent(fileId, result);
            this.parent.RaiseOnOnFileDownloadComplete(this.parent, onFileDownloadCompleteEvent);
            
        }
        
        /// <summary>
        /// All progress figures, including sizes as strings and times as ints, are forwarded as
        /// given, with no conversion or throttling, so subscribers receive every progress call.
        /// </summary>
        public virtual void OnFileDownloadProgress(int fileId, System.String fileSize, System.String downloadedSize, int downloadedTime, System.String remainSize, int remainTime, double rate)
        {
            _IDownloadXEvents_OnFileDownloadProgressEvent onFileDownloadProgressEvent = new _IDownloadXEvents_OnFileDownloadProgressEvent(fileId, fileSize, downloadedSize, downloadedTime, remainSize, remainTime, rate);
            this.parent.RaiseOnOnFileDownloadProgress(this.parent, onFileDownloadProgressEvent);
            
        }
        
        
        /// <summary>
        /// segmentIndex picks a segment inside the file named by fileId, so subscribers need both
        /// values to track per-segment progress.
        /// </summary>
        public virtual void OnFileSegmentDownloadProgress(int fileId, int segmentIndex, System.String segmentSize, System.String segmentDownloadedSize, System.String segmentRemainSize)
        {
            _IDownloadXEvents_OnFileSegmentDownloadProgressEvent onFileSegmentDownloadProgressEvent = new _IDownloadXEvents_OnFileSegmentDownloadProgressEvent(fileId, segmentIndex, segmentSize, segmentDownloadedSize, segmentRemainSize);
            this.parent.RaiseOnOnFileSegmentDownloadProgress(this.parent, onFileSegmentDownloadProgressEvent);
            
        }
        public virtual void OnFileDownloadStart(int fileId, System.String fileSize, int segmentCount)
        {
            _IDownloadXEvents_OnFileDownloadStartEvent onFileDownloadStartEvent = new _IDownloadXEvents_OnFileDownloadStartEvent(fileId, fileSize, segmentCount);
            this.parent.RaiseOnOnFileDownloadStart(this.parent, onFileDownloadStartEvent);
            
        }
        
        /// <summary>
        /// The temporary file path is passed through, so resume handlers see which partial download
        /// is being continued.
        /// </summary>
        public virtual void OnFileDownloadResume(System.String url, int fileId, System.String tempDownloadFile)
        {
            _IDownloadXEvents_OnFileDownloadResumeEvent onFileDownloadResumeEvent = new _IDownloadXEvents_OnFileDownloadResumeEvent(url, fileId, tempDownloadFile);
            this.parent.RaiseOnOnFileDownloadResume(this.parent, onFileDownloadResumeEvent);
            
        }
    }
}
