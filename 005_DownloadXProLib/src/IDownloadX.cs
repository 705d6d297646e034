/*
 * Declares the download control's COM contract: IDownloadX carries its properties and methods,
 * _IDownloadXEvents the seven callbacks it sends, _IDownloadXEvents_Event the managed events over
 * those callbacks, and DownloadX joins both under one coclass, while the enums give protocol and
 * proxy-method codes. A caller adds files, calls Download or ResumeDownload, and learns of
 * progress and results only through the callbacks. In this program DownloadXControl implements
 * IDownloadX and calls each sink advised at its connection point.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace DownloadXProLib
{
    /// <summary>
    /// 4160 is 0x1040, the dual and dispatchable type-library flags, so calls can bind through the
    /// vtable or through IDispatch by DispId.
    /// </summary>
    [TypeLibType(4160)]
    [Guid("C721A880-126D-4D0f-8D54-B59CBCEFA0B4")]
    [ComImport]
    public interface IDownloadX
    {
        /// <summary>
        /// -501 is the standard OLE back-colour DispId; the value is an OLE colour, which
        /// DownloadXControl converts with ColorTranslator.FromOle and ToOle.
        /// </summary>
        [DispId(-501)]
        [ComAliasName("System.UInt32")]
        uint BackColor { get; set; }
        [DispId(-512)]
        [ComAliasName("stdole.IFontDisp")]
        stdole.IFontDisp Font { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(-514)]
        bool Enabled { get; set; }
        [DispId(-516)]
        bool TabStop { get; set; }
        /// <summary>
        /// When set, DownloadXControl skips blank entries and ids outside 0-11, then rebuilds its
        /// list, so "0; 3;;99" reads back as "0;3". An entry that is not a number makes int.Parse
        /// throw, leaving the columns unchanged.
        /// </summary>
        [DispId(30)]
        string Columns { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(28)]
        [ComAliasName("System.UInt32")]
        uint ColumnsForeColor { get; set; }
        [DispId(29)]
        [ComAliasName("System.UInt32")]
        uint ColumnsBackColor { get; set; }
        [DispId(6)]
        bool CommonSaveFolder { get; set; }
        /// <summary>
        /// A name under the temp folder; each segment is kept there as
        /// "&lt;id&gt;.&lt;index&gt;.part" (file 3, segment 1 gives "3.1.part") next to list.txt,
        /// which ResumeDownload reloads when the list is empty.
        /// </summary>
        [DispId(9)]
        string DownloadSessionTempSubfolder { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(31)]
        int ReceiveBufferSize { get; set; }
        /// <summary>
        /// Used only when the server answers Accept-Ranges: bytes with a known size: the count is
        /// min(SegmentCount, size / this), at least 1. For 300000 bytes, 8 segments wanted and
        /// 102400, 300000 / 102400 = 2, giving two segments of 150000.
        /// </summary>
        [DispId(10)]
        int MinFileSegmentSize { get; set; }
        [DispId(11)]
        int ConcurrentDownloadFileCount { get; set; }
        [DispId(12)]
        bool AutoRemoveCompletedFiles { get; set; }
        [DispId(13)]
        int ConnectionTimeout { get; set; }
        /// <summary>
        /// Only a WebException without a response is retried, and not once the file is stopped,
        /// which also cuts the wait short; with RetryCount 2 a request is sent at most three times.
        /// </summary>
        [DispId(14)]
        int RetryWait { get; set; }
        [DispId(15)]
        int RetryCount { get; set; }

        /// <summary>
        /// -512 is the standard OLE font property DispId; this setter takes the font by value as an
        /// IFontDisp.
        /// </summary>
        [DispId(-512)]
        void let_Font([In] [MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppFont);

        /// <summary>
        /// columnId indexes the twelve header and width slots directly, so an id outside 0-11
        /// throws; a hidden column keeps the new text and width for when Columns shows it.
        /// </summary>
        [DispId(2)]
        void SetColumn([In] short columnId, [In] [MarshalAs(UnmanagedType.BStr)] string headerText, [In] int width);
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetColumn([In] short columnId, [In] short field);
        /// <summary>
        /// Failing calls set it, and every file's end stores its code as well, 0 on success, so a
        /// later successful file clears an earlier error.
        /// </summary>
        [DispId(7)]
        int GetLastError();
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLastErrorDesc();

        /// <summary>
        /// Returns at once; the answer arrives as OnGetFileSizeLastModified on the UI thread, and
        /// options is not used.
        /// </summary>
        [DispId(16)]
        void GetFileSizeLastModified([In] [MarshalAs(UnmanagedType.BStr)] string url, [In] [MarshalAs(UnmanagedType.BStr)] string referer, [In] [MarshalAs(UnmanagedType.BStr)] string userName, [In] [MarshalAs(UnmanagedType.BStr)] string password, [In] short options);
        /// <summary>
        /// The file size is passed as a string, not a number.
        /// </summary>
        [DispId(4)]
        int AddFile([In] [MarshalAs(UnmanagedType.BStr)] string url, [In] [MarshalAs(UnmanagedType.BStr)] string fileSize, [In] [MarshalAs(UnmanagedType.BStr)] string displayFileName, [In] [MarshalAs(UnmanagedType.BStr)] string savePath, [In] int segmentCount, [In] [MarshalAs(UnmanagedType.BStr)] string referer, [In] [MarshalAs(UnmanagedType.BStr)] string userName, [In] [MarshalAs(UnmanagedType.BStr)] string password, [In] short options);
        [DispId(22)]
        bool RemoveFile([In] int fileId);
        [DispId(23)]
        bool ClearFiles();
        [DispId(25)]
        bool ClearDownloadSessionTempSubfolder();
        [DispId(5)]
        bool Download();
        [DispId(17)]
        void StopDownload();
        [DispId(24)]
        bool ResumeDownload();
        [DispId(18)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFileInfo([In] int fileId, [In] short field);
        /// <summary>
        /// Field 2 is length minus done, so 150000 and 40000 give "110000"; it is "-1" while the
        /// length is unknown.
        /// </summary>
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFileSegmentInfo([In] int fileId, [In] int segmentIndex, [In] short field);

        /// <summary>
        /// proxyServer is "host" or "host:port"; the highest method is 1 for protocols 0 and 1 and
        /// 7 for protocols 2 and 3, so method 8 fails with code 10.
        /// </summary>
        [DispId(20)]
        bool SetProxy([In] short protocolId, [In] [MarshalAs(UnmanagedType.BStr)] string proxyServer, [In] [MarshalAs(UnmanagedType.BStr)] string proxyUserName, [In] [MarshalAs(UnmanagedType.BStr)] string proxyPassword, [In] short method);
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetProxy([In] short protocolId, [In] short field);

        /// <summary>
        /// The list gets what is left after margin plus height: a 300-pixel-high control with
        /// margin 2 and height 16 leaves 282.
        /// </summary>
        [DispId(26)]
        void SetProgressBar([In] bool visible, [In] int topMargin, [In] int height);
        [DispId(27)]
        int GetProgressBar([In] short field);

        [DispId(32)]
        bool AddLicense([In] [MarshalAs(UnmanagedType.BStr)] string license);
    }

    /// <summary>
    /// These handler signatures must match the component's event methods so that completion
    /// callbacks bind to them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnDownloadCompleteEventHandler([In] bool result);
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnFileDownloadCompleteEventHandler([In] int fileId, [In] bool result);
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler([In] string url, [In] string fileSize, [In] string lastModified);
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnFileDownloadProgressEventHandler([In] int fileId, [In] string fileSize, [In] string downloadedSize, [In] int downloadedTime, [In] string remainSize, [In] int remainTime, [In] double rate);
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler([In] int fileId, [In] int segmentIndex, [In] string segmentSize, [In] string segmentDownloadedSize, [In] string segmentRemainSize);
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnFileDownloadStartEventHandler([In] int fileId, [In] string fileSize, [In] int segmentCount);
    [ComVisible(false)]
    public delegate void _IDownloadXEvents_OnFileDownloadResumeEventHandler([In] string url, [In] int fileId, [In] string tempDownloadFile);

    /// <summary>
    /// The component's outgoing interface: the seven callbacks that a sink receives.
    /// </summary>
    [TypeLibType(4112)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("CBB70F7F-C9C6-4ABA-B2C9-9611D27060CD")]
    [ComImport]
    public interface _IDownloadXEvents
    {
        [DispId(1)]
        void OnGetFileSizeLastModified([In] [MarshalAs(UnmanagedType.BStr)] string url, [In] [MarshalAs(UnmanagedType.BStr)] string fileSize, [In] [MarshalAs(UnmanagedType.BStr)] string lastModified);
        /// <summary>
        /// result is true only when every file of the run ended without error; StopDownload raises
        /// it with false.
        /// </summary>
        [DispId(2)]
        void OnDownloadComplete([In] bool result);
        [DispId(3)]
        void OnFileDownloadComplete([In] int fileId, [In] bool result);
        /// <summary>
        /// Sizes are byte counts as text, downloadedTime is whole seconds over every run, rate is
        /// KB/s of this run, and remainTime is seconds, -1 when size or rate is unknown: 512000
        /// bytes left at 100 KB/s gives 512000 / 1024 / 100 = 5.
        /// </summary>
        [DispId(4)]
        void OnFileDownloadProgress([In] int fileId, [In] [MarshalAs(UnmanagedType.BStr)] string fileSize, [In] [MarshalAs(UnmanagedType.BStr)] string downloadedSize, [In] int downloadedTime, [In] [MarshalAs(UnmanagedType.BStr)] string remainSize, [In] int remainTime, [In] double rate);
        [DispId(5)]
        void OnFileSegmentDownloadProgress([In] int fileId, [In] int segmentIndex, [In] [MarshalAs(UnmanagedType.BStr)] string segmentSize, [In] [MarshalAs(UnmanagedType.BStr)] string segmentDownloadedSize, [In] [MarshalAs(UnmanagedType.BStr)] string segmentRemainSize);
        [DispId(6)]
        void OnFileDownloadStart([In] int fileId, [In] [MarshalAs(UnmanagedType.BStr)] string fileSize, [In] int segmentCount);
        /// <summary>
        /// Sent before the file's thread starts, when it keeps planned segments and its first part
        /// file exists; tempDownloadFile is that part's path.
        /// </summary>
        [DispId(7)]
        void OnFileDownloadResume([In] [MarshalAs(UnmanagedType.BStr)] string url, [In] int fileId, [In] [MarshalAs(UnmanagedType.BStr)] string tempDownloadFile);
    }

    /// <summary>
    /// The managed events of the component; subscribing goes through _IDownloadXEvents_EventProvider,
    /// which connects a sink to the component's connection point.
    /// </summary>
    [TypeLibType(16)]
    [ComVisible(false)]
    [ComEventInterface(typeof(_IDownloadXEvents), typeof(_IDownloadXEvents_EventProvider))]
    public interface _IDownloadXEvents_Event
    {
        event _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler OnGetFileSizeLastModified;
        event _IDownloadXEvents_OnDownloadCompleteEventHandler OnDownloadComplete;
        event _IDownloadXEvents_OnFileDownloadCompleteEventHandler OnFileDownloadComplete;
        event _IDownloadXEvents_OnFileDownloadProgressEventHandler OnFileDownloadProgress;
        event _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler OnFileSegmentDownloadProgress;
        event _IDownloadXEvents_OnFileDownloadStartEventHandler OnFileDownloadStart;
        event _IDownloadXEvents_OnFileDownloadResumeEventHandler OnFileDownloadResume;
    }

    /// <summary>
    /// The coclass interface: the control's methods and properties together with its events.
    /// </summary>
    [CoClass(typeof(DownloadXClass))]
    [Guid("C721A880-126D-4D0f-8D54-B59CBCEFA0B4")]
    [ComImport]
    public interface DownloadX : IDownloadX, _IDownloadXEvents_Event
    {
    }

    public enum SOCKSVersions
    {
        sv4 = 0
    }

    public enum HTTPProtocols
    {
        ptHTTP = 0,
        ptHTTPS = 1
    }

    public enum HTTPProxyMethods
    {
        httpproxymethodStandard = 0,
        httpproxymethodHTTPTunnel = 1
    }

    /// <summary>
    /// Codes 0 to 7, the range SetProxy accepts for protocols 2 and 3.
    /// </summary>
    public enum FTPProxyMethods
    {
        ftpproxymethodSITE = 0,
        ftpproxymethodUSER_atHost = 1,
        ftpproxymethodUSERLogin = 2,
        ftpproxymethodUSERPASSACCT = 3,
        ftpproxymethodOPEN = 4,
        ftpproxymethodUSERProxy_atHost = 5,
        ftpproxymethodUSER_USER = 6,
        ftpproxymethodUSER_atProxy_atHost = 7
    }
}
