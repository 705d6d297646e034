// STAND-IN for the native ActiveX download control, written from its callers in this repository
// (AxDownloadX, the interop types of 005 and the programs 001-003). AxHost creates it by its Guid and
// reaches it through IDownloadX and IConnectionPointContainer. It fetches over HTTP, HTTPS and FTP
// with HttpWebRequest and FtpWebRequest, keeps partial data and the file list in the session temp
// subfolder, and shows the list and an overall progress bar.
//
// Numeric codes, shared with the callers' enums:
// GetFileInfo fields: 0 URL, 1 DisplayName, 2 Status, 3 FileSize (bytes, "-1" unknown), 4 DownloadedSize
//   (bytes), 5 DownloadSpeedKBps ('.' as decimal point), 6 DownloadTime (whole seconds), 7 FileCount
//   (asked with fileId -1). An id that was removed or never existed gives "-2".
// Status: 0 PendingDownload, 1 Downloading, 2 Stopped, 3 Completed, 4 Failed.
// GetFileSegmentInfo fields: 0 segment size, 1 downloaded, 2 remaining.
// Proxy protocols: 0 HTTP, 1 HTTPS, 2 FTP, 3 FTPS. GetProxy fields: 0 "host:port" ("" when none),
//   1 UserName, 2 Password, 3 Method. Methods: HTTP 0 Standard, 1 HTTP CONNECT tunnel; FTP 0 SITE host,
//   1 USER user@host, 2 USER with login, 3 USER/PASS/ACCT, 4 OPEN host, 5 USER proxyUser@host,
//   6 USER/USER, 7 USER user@proxyUser@host.
// GetColumn fields: 0 header text, 1 width. Column ids: 0 File name, 1 File size (KB), 2 Downloaded
//   size (KB), 3 Downloaded percent, 4 Downloaded time, 5 Remain size (KB), 6 Remain percent,
//   7 Remain time, 8 Rate (KB/s), 9 URL path only, 10 URL, 11 Number of file segments.
// GetProgressBar fields: 0 visible (1/0), 1 top margin, 2 height.
// GetLastError: 0 none, 1 INVALID_URL, 2 UNSUPPORTED_PROTOCOL, 3 FILE_ALREADY_EXISTS,
//   4 DOWNLOAD_IN_PROGRESS, 5 NO_FILES, 6 UNKNOWN_FILE_ID, 7 SERVER_ERROR, 8 CONNECTION_FAILED,
//   9 WRITE_FAILED, 10 INVALID_PROXY, 12 LICENSE_REFUSED.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;
using System.Windows.Forms;
using DownloadXProLib;

namespace DownloadXStubs
{
    [Guid("d1a7314e-03bd-40e0-ba6a-f37ab575fecf")]
    public class DownloadXControl : UserControl, IDownloadX, IConnectionPointContainer
    {
        private const int PendingDownload = 0, Downloading = 1, Stopped = 2, Completed = 3, Failed = 4;
        private const int InvalidUrl = 1, UnsupportedProtocol = 2, FileAlreadyExists = 3, DownloadInProgress = 4,
            NoFiles = 5, UnknownFileId = 6, ServerError = 7, ConnectionFailed = 8, WriteFailed = 9,
            InvalidProxy = 10, LicenseRefused = 12;

        private readonly ListView list = new ListView { View = View.Details, FullRowSelect = true };
        private readonly ProgressBar progressBar = new ProgressBar { Maximum = 1000 };
        private readonly string[] headers = { "File name", "File size (KB)", "Downloaded size (KB)", "Downloaded percent",
            "Downloaded time", "Remain size (KB)", "Remain percent", "Remain time", "Rate (KB/s)", "URL path only", "URL",
            "Number of file segments" };
        private readonly int[] widths = { 160, 80, 80, 70, 80, 80, 70, 80, 70, 160, 220, 60 };
        private int[] columnIds = Enumerable.Range(0, 12).ToArray();
        private bool barVisible = true;
        private int barMargin = 2, barHeight = 16;
        private stdole.IFontDisp oleFont;

        private readonly List<FileEntry> files = new List<FileEntry>();
        private int nextId;
        private readonly Queue<FileEntry> queue = new Queue<FileEntry>();
        private readonly List<Transfer> active = new List<Transfer>();
        private bool running, allSucceeded;
        /// <summary>
        /// Raised by every stop: what the transfers of an earlier run post afterwards is dropped.
        /// </summary>
        private int generation;
        private int lastError;
        private string lastErrorDesc = "";
        private readonly Proxy[] proxies = new Proxy[4];
        private readonly ConnectionPoint connectionPoint;

        public DownloadXControl()
        {
            // Set here so that neither asks the host, whose getters ask this control again.
            Font = DefaultFont;
            BackColor = SystemColors.Control;
            Controls.Add(list);
            Controls.Add(progressBar);
            connectionPoint = new ConnectionPoint(this);
            RebuildList();
        }

        uint IDownloadX.BackColor
        {
            get { return (uint)ColorTranslator.ToOle(BackColor); }
            set { BackColor = ColorTranslator.FromOle((int)value); }
        }

        /// <summary>
        /// Returns the font object given; until one is given, the control's own font.
        /// </summary>
        stdole.IFontDisp IDownloadX.Font
        {
            get { return oleFont ?? FontBridge.ToOle(Font); }
            set
            {
                oleFont = value;
                Font = value == null ? DefaultFont : FontBridge.FromOle(value);
            }
        }

        /// <summary>
        /// The ids of the columns shown, in order, joined with ';' ("0;3;8").
        /// </summary>
        public string Columns
        {
            get { return string.Join(";", columnIds); }
            set
            {
                columnIds = (value ?? "").Split(';').Where(s => s.Trim().Length > 0).Select(s => int.Parse(s.Trim()))
                    .Where(id => id >= 0 && id < headers.Length).ToArray();
                RebuildList();
            }
        }

        /// <summary>Text colour of the list's rows.</summary>
        public uint ColumnsForeColor
        {
            get { return (uint)ColorTranslator.ToOle(list.ForeColor); }
            set { list.ForeColor = ColorTranslator.FromOle((int)value); }
        }

        /// <summary>Background colour of the list's rows.</summary>
        public uint ColumnsBackColor
        {
            get { return (uint)ColorTranslator.ToOle(list.BackColor); }
            set { list.BackColor = ColorTranslator.FromOle((int)value); }
        }

        /// <summary>
        /// When true, every file is saved into the save folder of the first file of the list.
        /// </summary>
        public bool CommonSaveFolder { get; set; }

        /// <summary>
        /// Name of the folder under Path.GetTempPath() that holds the partial data and the saved list.
        /// </summary>
        public string DownloadSessionTempSubfolder { get; set; } = "DownloadXSession";

        public int ReceiveBufferSize { get; set; } = 16384;
        public int MinFileSegmentSize { get; set; } = 102400;
        public int ConcurrentDownloadFileCount { get; set; } = 2;
        public bool AutoRemoveCompletedFiles { get; set; }

        /// <summary>Milliseconds to wait for a connection or for data.</summary>
        public int ConnectionTimeout { get; set; } = 30000;

        /// <summary>
        /// Milliseconds before a request that got no answer (connection failure, timeout) is tried
        /// again; a server's answer such as 404 is not retried.
        /// </summary>
        public int RetryWait { get; set; } = 2000;
        public int RetryCount { get; set; } = 2;

        private string SessionFolder
        {
            get { return Path.Combine(Path.GetTempPath(), DownloadSessionTempSubfolder); }
        }

        private string ListPath
        {
            get { return Path.Combine(SessionFolder, "list.txt"); }
        }

        void IDownloadX.let_Font(stdole.IFontDisp ppFont)
        {
            ((IDownloadX)this).Font = ppFont;
        }

        public void SetColumn(short columnId, string headerText, int width)
        {
            headers[columnId] = headerText;
            widths[columnId] = width;
            int index = Array.IndexOf(columnIds, (int)columnId);
            if (index >= 0)
            {
                list.Columns[index].Text = headerText;
                list.Columns[index].Width = width;
            }
        }

        public string GetColumn(short columnId, short field)
        {
            return field == 0 ? headers[columnId] : widths[columnId].ToString();
        }

        public int GetLastError()
        {
            return lastError;
        }

        public string GetLastErrorDesc()
        {
            return lastErrorDesc;
        }

        /// <summary>
        /// Asks the server in the background; OnGetFileSizeLastModified brings the size ("-1" when
        /// unknown or unreachable) and the Last-Modified header ("" when none, always for FTP).
        /// </summary>
        public void GetFileSizeLastModified(string url, string referer, string userName, string password, short options)
        {
            new Thread(() =>
            {
                string size = "-1", lastModified = "";
                try
                {
                    using (WebResponse response = CreateRequest(url, referer, userName, password, true, null).GetResponse())
                    {
                        size = response.ContentLength.ToString();
                        lastModified = response.Headers["Last-Modified"] ?? "";
                    }
                }
                catch (Exception)
                {
                    // no answer: the event reports an unknown size
                }
                Post(null, () => Raise(s => s.OnGetFileSizeLastModified(url, size, lastModified)));
            }) { IsBackground = true }.Start();
        }

        /// <summary>
        /// Adds a file to the list and returns its id, or -1. The file is saved under the last
        /// segment of the URL's path in savePath (the current directory when empty). options is not
        /// used.
        /// </summary>
        public int AddFile(string url, string fileSize, string displayFileName, string savePath, int segmentCount, string referer, string userName, string password, short options)
        {
            Uri uri;
            if (string.IsNullOrWhiteSpace(url) || !Uri.TryCreate(url.Trim(), UriKind.Absolute, out uri)
                || Path.GetFileName(uri.AbsolutePath).Length == 0)
            {
                Fail(InvalidUrl, "The URL \"" + url + "\" is empty or is not the address of a file.");
                return -1;
            }
            if (uri.Scheme != Uri.UriSchemeHttp && uri.Scheme != Uri.UriSchemeHttps && uri.Scheme != Uri.UriSchemeFtp)
            {
                Fail(UnsupportedProtocol, "The protocol \"" + uri.Scheme + "\" is not supported; use http, https or ftp.");
                return -1;
            }
            long size;
            FileEntry f = new FileEntry
            {
                Id = nextId++, Url = url.Trim(), DisplayName = displayFileName ?? "", SavePath = savePath ?? "",
                SegmentCount = Math.Max(1, segmentCount), Referer = referer ?? "", UserName = userName ?? "",
                Password = password ?? "", Size = long.TryParse(fileSize, out size) ? size : -1
            };
            AddEntry(f);
            SaveList();
            return f.Id;
        }

        public bool RemoveFile(int fileId)
        {
            FileEntry f = files.FirstOrDefault(x => x.Id == fileId);
            if (running)
                return Fail(DownloadInProgress, "Files cannot be removed while a download is in progress.");
            if (f == null)
                return Fail(UnknownFileId, "There is no file with the id " + fileId + ".");
            RemoveEntry(f);
            SaveList();
            return true;
        }

        public bool ClearFiles()
        {
            if (running)
                return Fail(DownloadInProgress, "Files cannot be removed while a download is in progress.");
            foreach (FileEntry f in files.ToList())
                RemoveEntry(f);
            SaveList();
            return true;
        }

        public bool ClearDownloadSessionTempSubfolder()
        {
            if (running)
                return Fail(DownloadInProgress, "The session folder is in use by a download.");
            try
            {
                if (Directory.Exists(SessionFolder))
                    Directory.Delete(SessionFolder, true);
                return true;
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
                return Fail(WriteFailed, "The session folder could not be deleted: " + e.Message);
            }
        }

        /// <summary>
        /// Fetches every file of the list afresh, dropping partial data.
        /// </summary>
        public bool Download()
        {
            if (running)
                return Fail(DownloadInProgress, "A download is already in progress.");
            if (files.Count == 0)
                return Fail(NoFiles, "There are no files to download.");
            foreach (FileEntry f in files)
            {
                DeleteParts(f.Id);
                f.Segments = null;
                f.Status = PendingDownload;
                f.Time = 0;
                f.Speed = 0;
                RefreshRow(f);
            }
            return Start(files);
        }

        /// <summary>
        /// Ends every transfer, keeping partial data. A file that got data in this run becomes
        /// Stopped; one that got none keeps its earlier state.
        /// </summary>
        public void StopDownload()
        {
            if (!running)
                return;
            running = false;
            EndTransfers();
            foreach (Transfer t in active)
            {
                t.File.Status = t.Joined ? Completed : t.Received > 0 ? Stopped : t.PreviousStatus;
                t.File.Time = t.TimeBefore + t.Watch.Elapsed.TotalSeconds;
                RefreshRow(t.File);
            }
            active.Clear();
            SaveList();
            Raise(s => s.OnDownloadComplete(false));
        }

        /// <summary>
        /// Continues every file that is not completed from its partial data. With an empty list it
        /// first reloads the list saved in the session temp subfolder.
        /// </summary>
        public bool ResumeDownload()
        {
            if (running)
                return Fail(DownloadInProgress, "A download is already in progress.");
            if (files.Count == 0)
                LoadList();
            List<FileEntry> unfinished = files.Where(f => f.Status != Completed).ToList();
            if (unfinished.Count == 0)
                return Fail(NoFiles, "There are no unfinished files to download.");
            return Start(unfinished);
        }

        public string GetFileInfo(int fileId, short field)
        {
            if (field == 7)
                return files.Count.ToString();
            FileEntry f = files.FirstOrDefault(x => x.Id == fileId);
            if (f == null)
            {
                Fail(UnknownFileId, "There is no file with the id " + fileId + ".");
                return "-2";
            }
            switch (field)
            {
                case 0: return f.Url;
                case 1: return f.DisplayName;
                case 2: return f.Status.ToString();
                case 3: return f.Size.ToString();
                case 4: return f.Downloaded.ToString();
                case 5: return f.Speed.ToString("0.00", CultureInfo.InvariantCulture);
                case 6: return ((int)f.Time).ToString();
                default: return "";
            }
        }

        public string GetFileSegmentInfo(int fileId, int segmentIndex, short field)
        {
            FileEntry f = files.FirstOrDefault(x => x.Id == fileId);
            Segment[] segments = f == null ? null : f.Segments;
            if (segments == null || segmentIndex < 0 || segmentIndex >= segments.Length)
            {
                Fail(UnknownFileId, "There is no segment " + segmentIndex + " of a file with the id " + fileId + ".");
                return "-2";
            }
            Segment s = segments[segmentIndex];
            return (field == 0 ? s.Length : field == 1 ? s.Done : s.Length < 0 ? -1 : s.Length - s.Done).ToString();
        }

        /// <summary>
        /// Stores the proxy for the protocol's requests; an empty server removes it. The method is
        /// kept and reported, while requests go through a WebProxy, which tunnels HTTPS by CONNECT.
        /// </summary>
        public bool SetProxy(short protocolId, string proxyServer, string proxyUserName, string proxyPassword, short method)
        {
            if (protocolId < 0 || protocolId > 3)
                return Fail(InvalidProxy, "The proxy protocol " + protocolId + " is unknown.");
            if (string.IsNullOrEmpty(proxyServer))
            {
                proxies[protocolId] = null;
                return true;
            }
            string[] parts = proxyServer.Split(':');
            int port;
            if (parts.Length > 2 || parts[0].Length == 0
                || parts.Length == 2 && !(int.TryParse(parts[1], out port) && port >= 1 && port <= 65535))
                return Fail(InvalidProxy, "The proxy \"" + proxyServer + "\" is not a host or host:port with a port from 1 to 65535.");
            if (method < 0 || method > (protocolId < 2 ? 1 : 7))
                return Fail(InvalidProxy, "The proxy method " + method + " is unknown for this protocol.");
            proxies[protocolId] = new Proxy
            {
                HostPort = proxyServer, UserName = proxyUserName ?? "", Password = proxyPassword ?? "", Method = method
            };
            return true;
        }

        public string GetProxy(short protocolId, short field)
        {
            Proxy p = protocolId >= 0 && protocolId < proxies.Length ? proxies[protocolId] : null;
            if (p == null)
                return field == 3 ? "0" : "";
            return field == 0 ? p.HostPort : field == 1 ? p.UserName : field == 2 ? p.Password : p.Method.ToString();
        }

        /// <summary>
        /// Shows or hides the bar under the list; a negative margin or height keeps the current one.
        /// </summary>
        public void SetProgressBar(bool visible, int topMargin, int height)
        {
            barVisible = visible;
            if (topMargin >= 0)
                barMargin = topMargin;
            if (height >= 0)
                barHeight = height;
            PerformLayout();
        }

        public int GetProgressBar(short field)
        {
            return field == 0 ? (barVisible ? 1 : 0) : field == 1 ? barMargin : barHeight;
        }

        /// <summary>
        /// There is no licence service here: every licence is refused.
        /// </summary>
        public bool AddLicense(string license)
        {
            return Fail(LicenseRefused, "The licence was refused: there is no licence service.");
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(_IDownloadXEvents).GUID)
                throw new COMException("There is no connection point for this interface.", unchecked((int)0x80040200));
            ppCP = connectionPoint;
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int bar = barVisible ? barMargin + barHeight : 0;
            list.SetBounds(0, 0, ClientSize.Width, Math.Max(0, ClientSize.Height - bar));
            progressBar.SetBounds(0, ClientSize.Height - barHeight, ClientSize.Width, barHeight);
            progressBar.Visible = barVisible;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                EndTransfers();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Stops every transfer and waits for its thread, so that none touches the files afterwards.
        /// </summary>
        private void EndTransfers()
        {
            generation++;
            queue.Clear();
            foreach (Transfer t in active)
                t.Stop();
            foreach (Transfer t in active)
                if (t.Thread != null)
                    t.Thread.Join(ConnectionTimeout);
        }

        private bool Fail(int code, string description)
        {
            lastError = code;
            lastErrorDesc = description;
            return false;
        }

        private void Raise(Action<_IDownloadXEvents> call)
        {
            foreach (_IDownloadXEvents sink in connectionPoint.Sinks)
                call(sink);
        }

        /// <summary>
        /// Runs the action on the UI thread unless the transfer's run was stopped meanwhile.
        /// </summary>
        private void Post(Transfer t, Action action)
        {
            try
            {
                BeginInvoke((MethodInvoker)delegate
                {
                    if (t == null || t.Generation == generation)
                        action();
                });
            }
            catch (InvalidOperationException)
            {
                // the control is gone
            }
        }

        private bool Start(IEnumerable<FileEntry> toFetch)
        {
            foreach (FileEntry f in toFetch)
                queue.Enqueue(f);
            running = true;
            allSucceeded = true;
            StartFiles();
            return true;
        }

        /// <summary>
        /// Starts queued files up to ConcurrentDownloadFileCount; when none is left running, ends
        /// the download with OnDownloadComplete.
        /// </summary>
        private void StartFiles()
        {
            while (active.Count < Math.Max(1, ConcurrentDownloadFileCount) && queue.Count > 0)
            {
                FileEntry f = queue.Dequeue();
                string folder = CommonSaveFolder ? files[0].SavePath : f.SavePath;
                Transfer t = new Transfer
                {
                    File = f, Generation = generation, PreviousStatus = f.Status, TimeBefore = f.Time,
                    Target = Path.Combine(folder.Length == 0 ? Environment.CurrentDirectory : folder, f.FileName)
                };
                f.Status = Downloading;
                RefreshRow(f);
                active.Add(t);
                // The transfer begins once the UI thread is idle, so that a stop right after the
                // start (as DXDC does to reload its list or to drop partial data) leaves the files as
                // they were.
                Post(t, () =>
                {
                    string part = PartPath(f.Id, 0);
                    if (f.Segments != null && File.Exists(part))
                        Raise(s => s.OnFileDownloadResume(f.Url, f.Id, part));
                    t.Thread = new Thread(() => Fetch(t)) { IsBackground = true };
                    t.Thread.Start();
                });
            }
            if (active.Count == 0 && running)
            {
                running = false;
                SaveList();
                Raise(s => s.OnDownloadComplete(allSucceeded));
            }
        }

        /// <summary>
        /// A file's transfer, on its own thread: plans the segments (unless resuming), fetches them
        /// in parallel, joins them into the target and posts the events.
        /// </summary>
        private void Fetch(Transfer t)
        {
            FileEntry f = t.File;
            try
            {
                if (File.Exists(t.Target))
                {
                    f.Size = new FileInfo(t.Target).Length;
                    f.Segments = new[] { new Segment { Length = f.Size, Done = f.Size } };
                    throw new DownloadException(FileAlreadyExists, "The file " + t.Target + " already exists.");
                }
                Directory.CreateDirectory(SessionFolder);
                if (f.Segments == null)
                    Plan(t);
                for (int i = 0; i < f.Segments.Length; i++)
                {
                    FileInfo part = new FileInfo(PartPath(f.Id, i));
                    f.Segments[i].Done = part.Exists ? part.Length : 0;
                }
                Post(t, () => Raise(s => s.OnFileDownloadStart(f.Id, f.Size.ToString(), f.Segments.Length)));
                Thread[] threads = Enumerable.Range(0, f.Segments.Length)
                    .Select(i => new Thread(() => FetchSegment(t, i)) { IsBackground = true }).ToArray();
                foreach (Thread thread in threads)
                    thread.Start();
                foreach (Thread thread in threads)
                    while (!thread.Join(250))
                        PostProgress(t);
                if (t.Error != null)
                    throw t.Error;
                if (t.Stopped)
                    return;
                if (f.Size < 0)
                    f.Size = f.Segments[0].Done;
                using (FileStream output = new FileStream(t.Target, FileMode.CreateNew))
                    for (int i = 0; i < f.Segments.Length; i++)
                        if (File.Exists(PartPath(f.Id, i)))
                            using (FileStream input = File.OpenRead(PartPath(f.Id, i)))
                                input.CopyTo(output);
                DeleteParts(f.Id);
                t.Joined = true;
                PostProgress(t);
                Post(t, () => Finish(t, 0, ""));
            }
            catch (Exception e)
            {
                int code;
                string desc;
                Describe(e, out code, out desc);
                Post(t, () => Finish(t, code, desc));
            }
        }

        /// <summary>
        /// Asks the server for the size; with byte ranges and a known size the file is cut into up
        /// to SegmentCount parts of at least MinFileSegmentSize bytes, otherwise into one.
        /// </summary>
        private void Plan(Transfer t)
        {
            FileEntry f = t.File;
            DeleteParts(f.Id);
            long size = -1;
            bool ranges = false;
            try
            {
                WithRetries(t, () =>
                {
                    using (WebResponse response = CreateRequest(f.Url, f.Referer, f.UserName, f.Password, true, t).GetResponse())
                    {
                        size = response.ContentLength;
                        ranges = response is HttpWebResponse && response.Headers["Accept-Ranges"] == "bytes";
                    }
                });
            }
            catch (WebException e) when (e.Response is FtpWebResponse)
            {
                // Some FTP servers refuse SIZE (in ASCII mode); the download itself tells the size or the error.
            }
            if (size >= 0)
                f.Size = size;
            int count = ranges && f.Size > 0
                ? (int)Math.Max(1, Math.Min(f.SegmentCount, f.Size / Math.Max(1, MinFileSegmentSize))) : 1;
            long length = f.Size / count;
            f.Segments = Enumerable.Range(0, count).Select(i => new Segment
            {
                Start = i * length,
                Length = i < count - 1 ? length : f.Size < 0 ? -1 : f.Size - i * length
            }).ToArray();
        }

        private void FetchSegment(Transfer t, int index)
        {
            try
            {
                WithRetries(t, () => ReadSegment(t, index));
            }
            catch (Exception e)
            {
                lock (t.Requests)
                {
                    if (t.Error == null)
                        t.Error = e;
                }
                t.Stop();
            }
        }

        /// <summary>
        /// Appends the rest of one segment to its part file, asking for a byte range when the file
        /// has several parts or the part already holds data.
        /// </summary>
        private void ReadSegment(Transfer t, int index)
        {
            FileEntry f = t.File;
            Segment s = f.Segments[index];
            if (s.Length >= 0 && s.Done >= s.Length)
                return;
            WebRequest request = CreateRequest(f.Url, f.Referer, f.UserName, f.Password, false, t);
            HttpWebRequest http = request as HttpWebRequest;
            bool ranged = f.Segments.Length > 1 || s.Done > 0;
            if (http == null)
                ((FtpWebRequest)request).ContentOffset = s.Done;
            else if (ranged && s.Length >= 0)
                http.AddRange(s.Start + s.Done, s.Start + s.Length - 1);
            else if (ranged)
                http.AddRange(s.Done);
            using (WebResponse response = request.GetResponse())
            using (Stream input = response.GetResponseStream())
            using (FileStream output = new FileStream(PartPath(f.Id, index), FileMode.OpenOrCreate))
            {
                // Opened at its end rather than in append mode, which could not cut the part below.
                output.Seek(0, SeekOrigin.End);
                if (http != null && ranged && ((HttpWebResponse)response).StatusCode != HttpStatusCode.PartialContent)
                {
                    // The server sends the whole file: only a file of one part can take it from the start.
                    if (f.Segments.Length > 1)
                        throw new DownloadException(ServerError, "The server did not send the requested part of the file.");
                    output.SetLength(0);
                    s.Done = 0;
                }
                if (f.Size < 0 && !ranged && response.ContentLength > 0)
                    f.Size = response.ContentLength;
                byte[] buffer = new byte[Math.Max(1, ReceiveBufferSize)];
                int read;
                while (!t.Stopped && (s.Length < 0 || s.Done < s.Length) && (read = Read(input, buffer)) > 0)
                {
                    output.Write(buffer, 0, read);
                    s.Done += read;
                    Interlocked.Add(ref t.Received, read);
                }
            }
            if (!t.Stopped && s.Length >= 0 && s.Done < s.Length)
                throw new WebException("The connection closed before the end of the data.");
        }

        private static int Read(Stream input, byte[] buffer)
        {
            try
            {
                return input.Read(buffer, 0, buffer.Length);
            }
            catch (IOException e)
            {
                throw new WebException(e.Message, e);
            }
        }

        /// <summary>
        /// Runs a request, trying it again RetryCount times after RetryWait when it got no answer.
        /// </summary>
        private void WithRetries(Transfer t, Action request)
        {
            for (int attempt = 0; ; attempt++)
            {
                try
                {
                    request();
                    return;
                }
                catch (WebException e) when (e.Response == null && attempt < RetryCount && !t.Stopped)
                {
                    t.StopEvent.WaitOne(RetryWait);
                }
            }
        }

        private WebRequest CreateRequest(string url, string referer, string userName, string password, bool sizeOnly, Transfer t)
        {
            WebRequest request = WebRequest.Create(url);
            Proxy proxy = proxies[request.RequestUri.Scheme == Uri.UriSchemeHttp ? 0 : request.RequestUri.Scheme == Uri.UriSchemeHttps ? 1 : 2];
            request.Proxy = proxy == null ? null : new WebProxy(proxy.HostPort)
            {
                Credentials = proxy.UserName.Length > 0 ? new NetworkCredential(proxy.UserName, proxy.Password) : null
            };
            request.Timeout = ConnectionTimeout;
            if (!string.IsNullOrEmpty(userName))
                request.Credentials = new NetworkCredential(userName, password);
            HttpWebRequest http = request as HttpWebRequest;
            if (http != null)
            {
                http.Method = sizeOnly ? "HEAD" : "GET";
                http.ReadWriteTimeout = ConnectionTimeout;
                // one connection per segment of every file running at once
                http.ServicePoint.ConnectionLimit = Math.Max(http.ServicePoint.ConnectionLimit, 64);
                if (!string.IsNullOrEmpty(referer))
                    http.Referer = referer;
            }
            else
            {
                FtpWebRequest ftp = (FtpWebRequest)request;
                ftp.Method = sizeOnly ? WebRequestMethods.Ftp.GetFileSize : WebRequestMethods.Ftp.DownloadFile;
                ftp.ReadWriteTimeout = ConnectionTimeout;
            }
            if (t != null)
            {
                lock (t.Requests)
                {
                    t.Requests.Add(request);
                    if (t.Stopped)
                        request.Abort();
                }
            }
            return request;
        }

        private static void Describe(Exception e, out int code, out string desc)
        {
            WebException web = e as WebException;
            HttpWebResponse http = web == null ? null : web.Response as HttpWebResponse;
            FtpWebResponse ftp = web == null ? null : web.Response as FtpWebResponse;
            code = e is DownloadException ? ((DownloadException)e).Code
                : http != null || ftp != null ? ServerError
                : web != null ? ConnectionFailed
                : e is IOException || e is UnauthorizedAccessException ? WriteFailed : ConnectionFailed;
            desc = http != null ? "The server answered " + (int)http.StatusCode + " " + http.StatusDescription + "."
                : ftp != null ? "The FTP server answered " + ftp.StatusDescription.Trim()
                : code == ConnectionFailed ? "The connection failed: " + e.Message
                : code == WriteFailed ? "The file could not be written: " + e.Message
                : e.Message;
        }

        private void PostProgress(Transfer t)
        {
            FileEntry f = t.File;
            double seconds = t.Watch.Elapsed.TotalSeconds;
            double rate = seconds > 0 ? Interlocked.Read(ref t.Received) / 1024.0 / seconds : 0;
            long size = f.Size, downloaded = f.Downloaded;
            long remain = size < 0 ? -1 : Math.Max(0, size - downloaded);
            int remainTime = remain < 0 || rate <= 0 ? -1 : (int)(remain / 1024.0 / rate);
            long[][] segments = f.Segments.Select(s => new[] { s.Length, s.Done, s.Length < 0 ? -1 : s.Length - s.Done }).ToArray();
            Post(t, () =>
            {
                f.Time = t.TimeBefore + seconds;
                f.Speed = rate;
                RefreshRow(f);
                Raise(s => s.OnFileDownloadProgress(f.Id, size.ToString(), downloaded.ToString(), (int)f.Time,
                    remain.ToString(), remainTime, rate));
                for (int i = 0; i < segments.Length; i++)
                {
                    long[] v = segments[i];
                    Raise(s => s.OnFileSegmentDownloadProgress(f.Id, i, v[0].ToString(), v[1].ToString(), v[2].ToString()));
                }
            });
        }

        /// <summary>
        /// The end of a file's transfer, on the UI thread. A file whose target already existed ends
        /// Completed with the size on disk, yet reports FILE_ALREADY_EXISTS and no success.
        /// </summary>
        private void Finish(Transfer t, int code, string desc)
        {
            FileEntry f = t.File;
            active.Remove(t);
            f.Status = code == 0 || code == FileAlreadyExists ? Completed : Failed;
            f.Time = t.TimeBefore + t.Watch.Elapsed.TotalSeconds;
            allSucceeded &= code == 0;
            RefreshRow(f);
            Fail(code, desc);
            Raise(s => s.OnFileDownloadComplete(f.Id, code == 0));
            if (t.Generation != generation)
                return;
            if (code == 0 && AutoRemoveCompletedFiles)
                RemoveEntry(f);
            SaveList();
            StartFiles();
        }

        private string PartPath(int id, int index)
        {
            return Path.Combine(SessionFolder, id + "." + index + ".part");
        }

        private void DeleteParts(int id)
        {
            if (Directory.Exists(SessionFolder))
                foreach (string part in Directory.GetFiles(SessionFolder, id + ".*.part"))
                    File.Delete(part);
        }

        /// <summary>
        /// Writes the list, one tab-separated line of escaped fields per file, into the session folder.
        /// </summary>
        private void SaveList()
        {
            Directory.CreateDirectory(SessionFolder);
            File.WriteAllLines(ListPath, files.Select(f => string.Join("\t", new[]
            {
                f.Id.ToString(), f.Url, f.DisplayName, f.SavePath, f.SegmentCount.ToString(), f.Referer, f.UserName,
                f.Password, f.Status.ToString(), f.Size.ToString(), f.Time.ToString(CultureInfo.InvariantCulture),
                f.Speed.ToString(CultureInfo.InvariantCulture),
                f.Segments == null ? "" : string.Join(";", f.Segments.Select(s => s.Start + "," + s.Length + "," + s.Done))
            }.Select(Uri.EscapeDataString))));
        }

        private void LoadList()
        {
            if (!File.Exists(ListPath))
                return;
            foreach (string line in File.ReadAllLines(ListPath))
            {
                string[] v = line.Split('\t').Select(Uri.UnescapeDataString).ToArray();
                FileEntry f = new FileEntry
                {
                    Id = int.Parse(v[0]), Url = v[1], DisplayName = v[2], SavePath = v[3], SegmentCount = int.Parse(v[4]),
                    Referer = v[5], UserName = v[6], Password = v[7], Status = int.Parse(v[8]), Size = long.Parse(v[9]),
                    Time = double.Parse(v[10], CultureInfo.InvariantCulture), Speed = double.Parse(v[11], CultureInfo.InvariantCulture),
                    Segments = v[12].Length == 0 ? null : v[12].Split(';').Select(s => s.Split(',')).Select(p => new Segment
                    {
                        Start = long.Parse(p[0]), Length = long.Parse(p[1]), Done = long.Parse(p[2])
                    }).ToArray()
                };
                if (f.Status == Downloading)
                    f.Status = Stopped;
                AddEntry(f);
                nextId = Math.Max(nextId, f.Id + 1);
            }
        }

        private void AddEntry(FileEntry f)
        {
            files.Add(f);
            f.Row = new ListViewItem(columnIds.Select(id => CellText(f, id)).ToArray());
            list.Items.Add(f.Row);
            UpdateBar();
        }

        private void RemoveEntry(FileEntry f)
        {
            files.Remove(f);
            list.Items.Remove(f.Row);
            DeleteParts(f.Id);
            UpdateBar();
        }

        private void RebuildList()
        {
            list.BeginUpdate();
            list.Columns.Clear();
            list.Items.Clear();
            foreach (int id in columnIds)
                list.Columns.Add(headers[id], widths[id]);
            foreach (FileEntry f in files)
            {
                f.Row = new ListViewItem(columnIds.Select(id => CellText(f, id)).ToArray());
                list.Items.Add(f.Row);
            }
            list.EndUpdate();
        }

        private void RefreshRow(FileEntry f)
        {
            for (int i = 0; i < columnIds.Length; i++)
                f.Row.SubItems[i].Text = CellText(f, columnIds[i]);
            UpdateBar();
        }

        /// <summary>
        /// The bar shows the share downloaded of all files whose size is known.
        /// </summary>
        private void UpdateBar()
        {
            long size = files.Where(f => f.Size > 0).Sum(f => f.Size);
            long done = files.Where(f => f.Size > 0).Sum(f => Math.Min(f.Downloaded, f.Size));
            progressBar.Value = size == 0 ? 0 : (int)(done * 1000 / size);
        }

        private static string CellText(FileEntry f, int columnId)
        {
            long size = f.Size, done = f.Downloaded, remain = size < 0 ? -1 : Math.Max(0, size - done);
            switch (columnId)
            {
                case 0: return f.DisplayName.Length > 0 ? f.DisplayName : f.FileName;
                case 1: return Kilobytes(size);
                case 2: return Kilobytes(done);
                case 3: return size > 0 ? done * 100 / size + " %" : "";
                case 4: return TimeSpan.FromSeconds((int)f.Time).ToString();
                case 5: return Kilobytes(remain);
                case 6: return size > 0 ? remain * 100 / size + " %" : "";
                case 7: return f.Status == Downloading && remain >= 0 && f.Speed > 0 ? TimeSpan.FromSeconds((int)(remain / 1024.0 / f.Speed)).ToString() : "";
                case 8: return f.Speed.ToString("0.0");
                case 9: return new Uri(f.Url).AbsolutePath;
                case 10: return f.Url;
                default: return (f.Segments == null ? f.SegmentCount : f.Segments.Length).ToString();
            }
        }

        private static string Kilobytes(long bytes)
        {
            return bytes < 0 ? "" : (bytes / 1024.0).ToString("0.0");
        }

        private sealed class FileEntry
        {
            public int Id, SegmentCount, Status;
            public string Url, DisplayName, SavePath, Referer, UserName, Password;
            public long Size = -1;
            /// <summary>Seconds spent downloading, over every run.</summary>
            public double Time;
            /// <summary>KB/s of the last run.</summary>
            public double Speed;
            /// <summary>Null until the server was asked for the size (and after Download drops them).</summary>
            public Segment[] Segments;
            public ListViewItem Row;

            public long Downloaded
            {
                get
                {
                    Segment[] segments = Segments;
                    return segments == null ? 0 : segments.Sum(s => s.Done);
                }
            }

            public string FileName
            {
                get { return Path.GetFileName(Uri.UnescapeDataString(new Uri(Url).AbsolutePath)); }
            }
        }

        private sealed class Segment
        {
            public long Start, Done;
            /// <summary>-1 while the file's size is unknown.</summary>
            public long Length;
        }

        /// <summary>
        /// One file's run: its threads, requests (aborted by Stop) and the figures of this run.
        /// </summary>
        private sealed class Transfer
        {
            public FileEntry File;
            public string Target;
            public int Generation, PreviousStatus;
            public double TimeBefore;
            public readonly Stopwatch Watch = Stopwatch.StartNew();
            public long Received;
            public Thread Thread;
            public volatile bool Stopped, Joined;
            public readonly ManualResetEvent StopEvent = new ManualResetEvent(false);
            public readonly List<WebRequest> Requests = new List<WebRequest>();
            public Exception Error;

            public void Stop()
            {
                Stopped = true;
                StopEvent.Set();
                lock (Requests)
                {
                    foreach (WebRequest request in Requests)
                        request.Abort();
                }
            }
        }

        private sealed class Proxy
        {
            public string HostPort, UserName, Password;
            public int Method;
        }

        private sealed class DownloadException : Exception
        {
            public DownloadException(int code, string message) : base(message)
            {
                Code = code;
            }

            public int Code { get; }
        }

        /// <summary>
        /// The connection point of _IDownloadXEvents: the sinks that Advise takes get the events.
        /// </summary>
        private sealed class ConnectionPoint : IConnectionPoint
        {
            private readonly DownloadXControl owner;
            private readonly Dictionary<int, _IDownloadXEvents> sinks = new Dictionary<int, _IDownloadXEvents>();
            private int lastCookie;

            public ConnectionPoint(DownloadXControl owner)
            {
                this.owner = owner;
            }

            public _IDownloadXEvents[] Sinks
            {
                get { return sinks.Values.ToArray(); }
            }

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                pdwCookie = ++lastCookie;
                sinks.Add(pdwCookie, (_IDownloadXEvents)pUnkSink);
            }

            public void Unadvise(int dwCookie)
            {
                sinks.Remove(dwCookie);
            }

            public void GetConnectionInterface(out Guid pIID)
            {
                pIID = typeof(_IDownloadXEvents).GUID;
            }

            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
            {
                ppCPC = owner;
            }

            public void EnumConnections(out IEnumConnections ppEnum)
            {
                throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Reaches AxHost's font conversions, which the wrapper uses the other way round.
        /// </summary>
        private sealed class FontBridge : AxHost
        {
            private FontBridge() : base(Guid.Empty.ToString())
            {
            }

            public static stdole.IFontDisp ToOle(Font font)
            {
                return (stdole.IFontDisp)GetIFontFromFont(font);
            }

            public static Font FromOle(stdole.IFontDisp font)
            {
                return GetFontFromIFont(font);
            }
        }
    }
}
