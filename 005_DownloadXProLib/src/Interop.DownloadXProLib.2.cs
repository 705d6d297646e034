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
        /// -512 is the standard OLE font property DispId; this setter takes the font by value as an
        /// IFontDisp.
        /// </summary>
        [DispId(-512)]
        void let_Font([In] [MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppFont);

        [DispId(2)]
        void SetColumn([In] short columnId, [In] [MarshalAs(UnmanagedType.BStr)] string headerText, [In] int width);
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetColumn([In] short columnId, [In] short field);
        [DispId(7)]
        int GetLastError();
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLastErrorDesc();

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
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFileSegmentInfo([In] int fileId, [In] int segmentIndex, [In] short field);

        [DispId(20)]
        bool SetProxy([In] short protocolId, [In] [MarshalAs(UnmanagedType.BStr)] string proxyServer, [In] [MarshalAs(UnmanagedType.BStr)] string proxyUserName, [In] [MarshalAs(UnmanagedType.BStr)] string proxyPassword, [In] short method);
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetProxy([In] short protocolId, [In] short field);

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
}
