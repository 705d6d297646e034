namespace DownloadXDemo
{
    /// <summary>
    /// A file's state as the download control reports it in FileProperty.Status.
    /// </summary>
    public enum FileDownloadState
    {
        PendingDownload = 0,
        Downloading = 1,
        Stopped = 2,
        Completed = 3,
        Failed = 4
    }

    /// <summary>
    /// The field codes of the control's GetFileInfo.
    /// </summary>
    public enum FileProperty
    {
        URL = 0,
        DisplayName = 1,
        Status = 2,
        FileSize = 3,
        DownloadedSize = 4,
        DownloadSpeedKBps = 5,
        DownloadTime = 6,
        FileCount = 7
    }

    /// <summary>
    /// The field codes of the control's GetProxy.
    /// </summary>
    public enum ProxyParam
    {
        HostPort = 0,
        UserName = 1,
        Password = 2,
        Method = 3
    }

    /// <summary>
    /// The control's GetLastError codes that the program tells apart.
    /// </summary>
    public enum Errors
    {
        FILE_ALREADY_EXISTS = 3
    }
}
