/*
 * Hosts an ActiveX download control inside an AxHost-derived host and gives .NET callers typed
 * access to it. AxDownloadX keeps an interface reference to the control in ocx, which
 * AttachInterfaces sets. Every property and method forwards to that reference and throws
 * InvalidActiveXStateException while it is null. The exceptions are BackColor, Font and Enabled,
 * which fall back to the base host's value instead. CreateSink reads ocx, so it needs it to be set
 * first; it connects the control's event interface to an event multicaster through a connection
 * point cookie, and DetachSink disconnects through that cookie. The internal RaiseOn methods fire
 * the public events, and the small classes at the end carry each event's arguments as public
 * fields.
 */
namespace AxDownloadXProLib
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The AxHost wrapper class that works with the ActiveX control of the DownloadXPro 1.0 Ativex Control Object Type Library.
    /// </summary>
    [DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{d1a7314e-03bd-40e0-ba6a-f37ab575fecf}")]
    [DefaultEventAttribute("OnGetFileSizeLastModified")]
    public class AxDownloadX : DownloadXStubs.AxHost
    {

        /// <summary>
        /// Typed interface to the hosted control. It stays null until AttachInterfaces succeeds,
        /// and every guarded member below tests it before forwarding anything.
        /// </summary>
        private DownloadXProLib.IDownloadX ocx;
        /// <summary>
        /// Receiver for the control's events, built in CreateSink. It is given this host, the
        /// object whose internal RaiseOn methods fire the public events.
        /// </summary>
        private AxDownloadXEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection between the control's event source and the multicaster, created in
        /// CreateSink. DetachSink calls Disconnect on it. It remains unassigned if CreateSink fails
        /// before the assignment completes.
        /// </summary>
        private DownloadXStubs.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Passes the class identifier as a bare string, while the ClsidAttribute above carries the
        /// same identifier in braced form; keep both in step when changing either one.
        /// </summary>
        public AxDownloadX() : 
                base("d1a7314e-03bd-40e0-ba6a-f37ab575fecf")
        {
        }

        #region "Property"
        
        /// <summary>
        /// Uses the standard OLE back-colour dispatch id. The UInt32 alias marks an OLE_COLOR
        /// value, so both directions convert through the host's colour helpers. Hidden
        /// serialization stops the designer from writing this property into generated
        /// initialization code.
        /// </summary>
        [Browsable(true), 
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(-501), 
         ComAliasName("System.UInt32")]
        public override System.Drawing.Color BackColor
        {
            get
            {
                // Reads from the control only when it is attached and PropsValid() reports true.
                // Otherwise it returns the base value, which the setter always updates, so a
                // colour set before attachment still reads back.
                if (((ocx != null) 
                            && (PropsValid() == true)))
                {
                    return DownloadXStubs.AxHost.GetColorFromOleColor(ocx.BackColor);
                }
                else
                {
                    return base.BackColor;
                }
            }
            set
            {
                // The base copy is written first and unconditionally, so the value is kept while
                // no control is attached. The control receives the value only when ocx is set.
                base.BackColor = value;
                if ((ocx != null))
                {
                    ocx.BackColor = DownloadXStubs.AxHost.GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Uses the standard OLE font dispatch id. The control side is an IFontDisp, so the getter
        /// converts from the IFont form and the setter casts the converted object to IFontDisp
        /// before assigning it.
        /// </summary>
        [Browsable(true), 
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(-512), 
         ComAliasName("stdole.IFontDisp")]
        public override System.Drawing.Font Font
        {
            get
            {
                if (((ocx != null) 
                            && (PropsValid() == true)))
                {
                    return DownloadXStubs.AxHost.GetFontFromIFont(ocx.Font);
                }
                else
                {
                    return base.Font;
                }
            }
            set
            {
                base.Font = value;
                if ((ocx != null))
                {
                    // By the time this cast runs, base.Font already holds the new font, so the
                    // base value is updated even if this line throws.
                    ocx.Font = ((stdole.IFontDisp)(DownloadXStubs.AxHost.GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// Uses the standard OLE enabled dispatch id and follows the BackColor pattern: base
        /// fallback on read, base-first on write. No conversion is needed because the value is a
        /// plain bool.
        /// </summary>
        [Browsable(true), 
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(-514)]
        public override bool Enabled
        {
            get
            {
                if (((ocx != null) 
                            && (PropsValid() == true)))
                {
                    return ocx.Enabled;
                }
                else
                {
                    return base.Enabled;
                }
            }
            set
            {
                base.Enabled = value;
                if ((ocx != null))
                {
                    ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        /// Uses the standard OLE tab-stop dispatch id. Unlike the three properties above, TabStop
        /// has no base fallback, so reading or writing it before the control is attached throws
        /// instead of returning a stored value.
        /// </summary>
        [Browsable(true), 
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(-516)]
        public virtual bool TabStop
        {
            get
            {
                if ((ocx == null))
                {
                    // The exception names the member and says whether it was a get or a set. Each
                    // guarded member below reports an unattached control in this same way.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TabStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TabStop;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TabStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.TabStop = value;
            }
        }
        
        /// <summary>
        /// Passed through as a single string; any format or parsing of its content is left to the
        /// control and not checked here.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(30)]
        public virtual string Columns
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Columns", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Columns;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Columns", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Columns = value;
            }
        }
        
        /// <summary>
        /// From here on the dispatch ids are the control's own positive ids. Colours again travel
        /// as UInt32 OLE colours and are converted on each access, but with no base fallback, so
        /// access before attachment throws.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(28), 
         ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color ColumnsForeColor
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColumnsForeColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return DownloadXStubs.AxHost.GetColorFromOleColor(ocx.ColumnsForeColor);
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColumnsForeColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ColumnsForeColor = DownloadXStubs.AxHost.GetOleColorFromColor(value);
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(29), 
         ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color ColumnsBackColor
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColumnsBackColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return DownloadXStubs.AxHost.GetColorFromOleColor(ocx.ColumnsBackColor);
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColumnsBackColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ColumnsBackColor = DownloadXStubs.AxHost.GetOleColorFromColor(value);
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(6)]
        public virtual bool CommonSaveFolder
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CommonSaveFolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CommonSaveFolder;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CommonSaveFolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.CommonSaveFolder = value;
            }
        }
        
        /// <summary>
        /// Forwarded as given, null or empty included. How such values are treated is decided on
        /// the control side, not in this wrapper.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(9)]
        public virtual string DownloadSessionTempSubfolder
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DownloadSessionTempSubfolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DownloadSessionTempSubfolder;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DownloadSessionTempSubfolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DownloadSessionTempSubfolder = value;
            }
        }
        
        /// <summary>
        /// This and the following int settings are forwarded unchanged with no range check, so
        /// zero, negative or very large values reach the control exactly as the caller passed them.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(31)]
        public virtual int ReceiveBufferSize
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReceiveBufferSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ReceiveBufferSize;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReceiveBufferSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ReceiveBufferSize = value;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(10)]
        public virtual int MinFileSegmentSize
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MinFileSegmentSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MinFileSegmentSize;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MinFileSegmentSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MinFileSegmentSize = value;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(11)]
        public virtual int ConcurrentDownloadFileCount
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConcurrentDownloadFileCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ConcurrentDownloadFileCount;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConcurrentDownloadFileCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ConcurrentDownloadFileCount = value;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(12)]
        public virtual bool AutoRemoveCompletedFiles
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoRemoveCompletedFiles", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AutoRemoveCompletedFiles;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoRemoveCompletedFiles", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoRemoveCompletedFiles = value;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(13)]
        public virtual int ConnectionTimeout
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectionTimeout", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ConnectionTimeout;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectionTimeout", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ConnectionTimeout = value;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(14)]
        public virtual int RetryWait
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RetryWait", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RetryWait;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RetryWait", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RetryWait = value;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), 
         DispId(15)]
        public virtual int RetryCount
        {
            get
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RetryCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RetryCount;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RetryCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RetryCount = value;
            }
        }
        #endregion
        #region "Event"
        /// <summary>
        /// Each of these events can be fired only through its matching internal RaiseOn method
        /// below, because C# lets only the declaring class invoke an event. Each does nothing until
        /// a handler is added.
        /// </summary>
        public event _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler OnGetFileSizeLastModified;
        public event _IDownloadXEvents_OnDownloadCompleteEventHandler OnDownloadComplete;
        public event _IDownloadXEvents_OnFileDownloadCompleteEventHandler OnFileDownloadComplete;
        public event _IDownloadXEvents_OnFileDownloadProgressEventHandler OnFileDownloadProgress;
        public event _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler OnFileSegmentDownloadProgress;
        public event _IDownloadXEvents_OnFileDownloadStartEventHandler OnFileDownloadStart;
        public event _IDownloadXEvents_OnFileDownloadResumeEventHandler OnFileDownloadResume;
        #endregion
        #region "Method"
        /// <summary>
        /// Returns the control's bool result unchanged. Like every method in this region, it checks
        /// ocx first and throws InvalidActiveXStateException with MethodInvoke when the control is
        /// not attached.
        /// </summary>
        public virtual bool Download()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Download", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Download();
        }
        
        public virtual void StopDownload()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopDownload", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.StopDownload();
        }
        
        public virtual bool ResumeDownload()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResumeDownload", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ResumeDownload();
        }
        
        /// <summary>
        /// The short field selector picks which value comes back as a string. This wrapper does no
        /// mapping, so selector values must match what the control defines.
        /// </summary>
        public virtual string GetFileInfo(int fileId, short field)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetFileInfo(fileId, field);
        }
        
        public virtual string GetFileSegmentInfo(int fileId, int segmentIndex, short field)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileSegmentInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetFileSegmentInfo(fileId, segmentIndex, field);
        }
        
        /// <summary>
        /// All five arguments, the user name and password included, go to the control as given. The
        /// bool result is whatever the control reports.
        /// </summary>
        public virtual bool SetProxy(short protocolId, string proxyServer, string proxyUserName, string proxyPassword, short method)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetProxy", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetProxy(protocolId, proxyServer, proxyUserName, proxyPassword, method);
        }
        
        public virtual string GetProxy(short protocolId, short field)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetProxy", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetProxy(protocolId, field);
        }
        
        public virtual void SetProgressBar(bool visible, int topMargin, int height)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetProgressBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetProgressBar(visible, topMargin, height);
        }
        
        public virtual int GetProgressBar(short field)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetProgressBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetProgressBar(field);
        }
        
        public virtual bool AddLicense(string license)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddLicense", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddLicense(license);
        }
        
        public virtual void SetColumn(short columnId, string headerText, int width)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetColumn(columnId, headerText, width);
        }
        
        public virtual string GetColumn(short columnId, short field)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetColumn(columnId, field);
        }
        
        public virtual int GetLastError()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLastError", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetLastError();
        }
        
        public virtual string GetLastErrorDesc()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLastErrorDesc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetLastErrorDesc();
        }
        
        /// <summary>
        /// Returns nothing to the caller, so size and last-modified values cannot come back from
        /// this call. The OnGetFileSizeLastModified arguments are the only shown type holding url,
        /// fileSize and lastModified together.
        /// </summary>
        public virtual void GetFileSizeLastModified(string url, string referer, string userName, string password, short options)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileSizeLastModified", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetFileSizeLastModified(url, referer, userName, password, options);
        }
        
        /// <summary>
        /// fileSize is a string here, as are the size fields in the event classes, so callers
        /// format and parse sizes themselves. The int result is returned unchanged, and fileId in
        /// RemoveFile, GetFileInfo and the events uses that same int type.
        /// </summary>
        public virtual int AddFile(string url, string fileSize, string displayFileName, string savePath, int segmentCount, string referer, string userName, string password, short options)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddFile(url, fileSize, displayFileName, savePath, segmentCount, referer, userName, password, options);
        }
        
        public virtual bool RemoveFile(int fileId)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RemoveFile(fileId);
        }
        
        public virtual bool ClearFiles()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearFiles", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ClearFiles();
        }
        
        public virtual bool ClearDownloadSessionTempSubfolder()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearDownloadSessionTempSubfolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ClearDownloadSessionTempSubfolder();
        }
        #endregion
        #region "Attach"
        /// <summary>
        /// Builds the multicaster and connects it to the control's _IDownloadXEvents source. It
        /// depends on AttachInterfaces having set ocx. If anything throws, including when ocx is
        /// still null, the empty catch ends the method and cookie may stay unassigned.
        /// </summary>
        protected override void CreateSink()
        {
            // Create the event multicaster.
            try
            {
                this.eventMulticaster = new AxDownloadXEventMulticaster(this);
                // The cookie is stored because it is the only handle DetachSink has for calling
                // Disconnect later.
                this.cookie = new DownloadXStubs.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(DownloadXProLib._IDownloadXEvents));
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        /// Disconnects through the stored cookie. Every exception is caught, including the
        /// NullReferenceException raised when CreateSink never assigned cookie, so this method
        /// never throws.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        /// Casts the object from GetOcx() to the typed interface. A failed call or cast is caught
        /// and leaves ocx at its earlier value, which is null on first use, so guarded members then
        /// throw InvalidActiveXStateException instead of reaching the control.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((DownloadXProLib.IDownloadX)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }
        #endregion

        #region "Raise event"
        /// <summary>
        /// The raise helpers are internal, so only code in this assembly can call them. Each one
        /// checks for subscribers first, because invoking a null event delegate throws
        /// NullReferenceException.
        /// </summary>
        internal void RaiseOnOnGetFileSizeLastModified(object sender, _IDownloadXEvents_OnGetFileSizeLastModifiedEvent e)
        {
            if ((OnGetFileSizeLastModified != null))
            {
                OnGetFileSizeLastModified(sender, e);
            }
        }
        
        internal void RaiseOnOnDownloadComplete(object sender, _IDownloadXEvents_OnDownloadCompleteEvent e)
        {
            if ((OnDownloadComplete != null))
            {
                OnDownloadComplete(sender, e);
            }
        }
        
        internal void RaiseOnOnFileDownloadComplete(object sender, _IDownloadXEvents_OnFileDownloadCompleteEvent e)
        {
            if ((OnFileDownloadComplete != null))
            {
                OnFileDownloadComplete(sender, e);
            }
        }
        
        /// <summary>
        /// sender and e are passed through untouched; the host neither reads nor changes the
        /// progress values before handlers see them.
        /// </summary>
        internal void RaiseOnOnFileDownloadProgress(object sender, _IDownloadXEvents_OnFileDownloadProgressEvent e)
        {
            if ((OnFileDownloadProgress != null))
            {
                OnFileDownloadProgress(sender, e);
            }
        }
        
        internal void RaiseOnOnFileSegmentDownloadProgress(object sender, _IDownloadXEvents_OnFileSegmentDownloadProgressEvent e)
        {
            if ((OnFileSegmentDownloadProgress != null))
            {
                OnFileSegmentDownloadProgress(sender, e);
            }
        }
        
        internal void RaiseOnOnFileDownloadStart(object sender, _IDownloadXEvents_OnFileDownloadStartEvent e)
        {
            if ((OnFileDownloadStart != null))
            {
                OnFileDownloadStart(sender, e);
            }
        }
        
        internal void RaiseOnOnFileDownloadResume(object sender, _IDownloadXEvents_OnFileDownloadResumeEvent e)
        {
            if ((OnFileDownloadResume != null))
            {
                OnFileDownloadResume(sender, e);
            }
        }
        #endregion
    }
    #region "Event class"
    /// <summary>
    ///_IDownloadXEvents_OnGetFileSizeLastModifiedEvent
    ///</summary>
    public class _IDownloadXEvents_OnGetFileSizeLastModifiedEvent
    {
        /// <summary>
        /// These are public fields rather than properties and are filled once by the constructor.
        /// Handlers read them directly, and nothing here makes them read-only.
        /// </summary>
        public string url;
        public string fileSize;
        public string lastModified;
        
        /// <summary>
        /// Assigns the arguments to fields in parameter order. The file size and last-modified
        /// values arrive as strings and are stored without parsing.
        /// </summary>
        public _IDownloadXEvents_OnGetFileSizeLastModifiedEvent(string url, string fileSize, string lastModified)
        {
            this.url = url;
            this.fileSize = fileSize;
            this.lastModified = lastModified;
        }
    }
    /// <summary>
    ///_IDownloadXEvents_OnDownloadCompleteEvent
    ///</summary>
    public class _IDownloadXEvents_OnDownloadCompleteEvent
    {
        /// <summary>
        /// Holds a single bool result. Unlike the next class it carries no fileId, so it is not
        /// tied to any one file.
        /// </summary>
        public bool result;
        
        public _IDownloadXEvents_OnDownloadCompleteEvent(bool result)
        {
            this.result = result;
        }
    }
    /// <summary>
    ///_IDownloadXEvents_OnFileDownloadCompleteEvent
    ///</summary>
    public class _IDownloadXEvents_OnFileDownloadCompleteEvent
    {
        /// <summary>
        /// fileId pairs this result with one file. It uses the same int type as AddFile's return
        /// value and the fileId parameters of the host's methods.
        /// </summary>
        public int fileId;
        public bool result;
        
        public _IDownloadXEvents_OnFileDownloadCompleteEvent(int fileId, bool result)
        {
            this.fileId = fileId;
            this.result = result;
        }
    }
    /// <summary>
    ///_IDownloadXEvents_OnFileDownloadProgressEvent
    ///</summary>
    public class _IDownloadXEvents_OnFileDownloadProgressEvent
    {
        /// <summary>
        /// Sizes are strings, times are ints and rate is a double. The class stores them as given,
        /// with no unit conversion or consistency check; for example, nothing enforces that
        /// downloadedSize plus remainSize equals fileSize.
        /// </summary>
        public int fileId;
        public string fileSize;
        public string downloadedSize;
        public int downloadedTime;
        public string remainSize;
        public int remainTime;
        public double rate;
        
        /// <summary>
        /// Takes seven arguments in a fixed order mixing strings and ints. Swapping fileSize and
        /// downloadedSize would still compile, so call sites must keep this order.
        /// </summary>
        public _IDownloadXEvents_OnFileDownloadProgressEvent(int fileId, string fileSize, string downloadedSize, int downloadedTime, string remainSize, int remainTime, double rate)
        {
            this.fileId = fileId;
            this.fileSize = fileSize;
            this.downloadedSize = downloadedSize;
            this.downloadedTime = downloadedTime;
            this.remainSize = remainSize;
            this.remainTime = remainTime;
            this.rate = rate;
        }
    }
    /// <summary>
    ///_IDownloadXEvents_OnFileSegmentDownloadProgressEvent
    ///</summary>
    public class _IDownloadXEvents_OnFileSegmentDownloadProgressEvent
    {
        /// <summary>
        /// segmentIndex together with fileId names one segment, the same pair that
        /// GetFileSegmentInfo takes on the host.
        /// </summary>
        public int fileId;
        public int segmentIndex;
        public string segmentSize;
        public string segmentDownloadedSize;
        public string segmentRemainSize;
        
        /// <summary>
        /// Three size strings sit side by side here, so a swapped pair compiles silently; keep
        /// arguments in the declared order.
        /// </summary>
        public _IDownloadXEvents_OnFileSegmentDownloadProgressEvent(int fileId, int segmentIndex, string segmentSize, string segmentDownloadedSize, string segmentRemainSize)
        {
            this.fileId = fileId;
            this.segmentIndex = segmentIndex;
            this.segmentSize = segmentSize;
            this.segmentDownloadedSize = segmentDownloadedSize;
            this.segmentRemainSize = segmentRemainSize;
        }
    }
    /// <summary>
    ///_IDownloadXEvents_OnFileDownloadStartEvent
    ///</summary>
    public class _IDownloadXEvents_OnFileDownloadStartEvent
    {
        /// <summary>
        /// segmentCount is an int like AddFile's segmentCount argument. Nothing in this class
        /// checks that the two values agree.
        /// </summary>
        public int fileId;
        public string fileSize;
        public int segmentCount;
        
        public _IDownloadXEvents_OnFileDownloadStartEvent(int fileId, string fileSize, int segmentCount)
        {
            this.fileId = fileId;
            this.fileSize = fileSize;
            this.segmentCount = segmentCount;
        }
    }
    /// <summary>
    ///_IDownloadXEvents_OnFileDownloadResumeEvent
    ///</summary>
    public class _IDownloadXEvents_OnFileDownloadResumeEvent
    {
        public string url;
        public int fileId;
        public string tempDownloadFile;
        
        /// <summary>
        /// url comes before fileId here, unlike the other classes carrying a fileId, which list it
        /// first. The tempDownloadFile path is stored as given and is not checked.
        /// </summary>
        public _IDownloadXEvents_OnFileDownloadResumeEvent(string url, int fileId, string tempDownloadFile)
        {
            this.url = url;
            this.fileId = fileId;
            this.tempDownloadFile = tempDownloadFile;
        }
    }
    #endregion
}
