/*
 * Exposes a COM download component to managed code through two cooperating types. DownloadXClass
 * is a runtime-created wrapper whose properties, methods and events have no managed bodies.
 * _IDownloadXEvents_SinkHelper is a managed object that implements the component's outgoing
 * interface _IDownloadXEvents. Each sink method checks its matching delegate field and, when one
 * is set, passes its arguments through unchanged and in the same order; when none is set, the call
 * ends there. A new sink starts with every delegate null and its cookie at zero, so delegates must
 * be assigned before any event can reach managed handlers.
 */
#pragma warning disable 1591

namespace DownloadXProLib {

    /// <summary>
    /// TypeLibType 16 is TypeLibTypeFlags.FHidden, which marks the type as hidden in type-library
    /// terms. ClassInterfaceType.None stops the runtime from generating a class interface, so COM
    /// callers reach this object only through _IDownloadXEvents. The class is sealed, so the seven
    /// forwarding methods below cannot be overridden.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(16)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _IDownloadXEvents_SinkHelper : _IDownloadXEvents {

        /// <summary>
        /// Each delegate field is public and is read afresh on every incoming call, so assigning,
        /// replacing or clearing a handler takes effect on the next event. A field can hold a
        /// combined multicast delegate, in which case every handler in it runs, in the order it was
        /// combined.
        /// </summary>
        public _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler m_OnGetFileSizeLastModifiedDelegate;

        public _IDownloadXEvents_OnDownloadCompleteEventHandler m_OnDownloadCompleteDelegate;

        public _IDownloadXEvents_OnFileDownloadCompleteEventHandler m_OnFileDownloadCompleteDelegate;

        public _IDownloadXEvents_OnFileDownloadProgressEventHandler m_OnFileDownloadProgressDelegate;

        public _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler m_OnFileSegmentDownloadProgressDelegate;

        public _IDownloadXEvents_OnFileDownloadStartEventHandler m_OnFileDownloadStartDelegate;

        public _IDownloadXEvents_OnFileDownloadResumeEventHandler m_OnFileDownloadResumeDelegate;

        /// <summary>
        /// Holds a connection cookie as an int. The constructor sets it to zero, and no member of
        /// this class reads or changes it afterward.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// The null test is what lets the component raise this event with no handler attached;
        /// without it, the call would throw NullReferenceException back into the caller. The three
        /// strings reach the delegate exactly as received, including any that are null.
        /// </summary>
        public void OnGetFileSizeLastModified(string a, string b, string c) {
            if ((this.m_OnGetFileSizeLastModifiedDelegate != null)) {
                this.m_OnGetFileSizeLastModifiedDelegate(a, b, c);
            }
        }

        /// <summary>
        /// The single bool reaches this method already converted to a managed bool by the runtime,
        /// and is handed on unchanged.
        /// </summary>
        public void OnDownloadComplete(bool a) {
            if ((this.m_OnDownloadCompleteDelegate != null)) {
                this.m_OnDownloadCompleteDelegate(a);
            }
        }

        /// <summary>
        /// Forwards an int and a bool unchanged. For example, a call with (5, true) reaches the
        /// delegate as (5, true).
        /// </summary>
        public void OnFileDownloadComplete(int a, bool b) {
            if ((this.m_OnFileDownloadCompleteDelegate != null)) {
                this.m_OnFileDownloadCompleteDelegate(a, b);
            }
        }

        /// <summary>
        /// Has the longest argument list of the sink's methods, with seven parameters. The runtime
        /// converts them before this method runs, so the delegate sees managed int, string and
        /// double values in the declared order a through g.
        /// </summary>
        public void OnFileDownloadProgress(int a, string b, string c, int d, string e, int f, double g) {
            if ((this.m_OnFileDownloadProgressDelegate != null)) {
                this.m_OnFileDownloadProgressDelegate(a, b, c, d, e, f, g);
            }
        }

        /// <summary>
        /// Forwards two ints and three strings in order. As with the other sink methods, nothing is
        /// returned to the caller, and a missing handler results in no action.
        /// </summary>
        public void OnFileSegmentDownloadProgress(int a, int b, string c, string d, string e) {
            if ((this.m_OnFileSegmentDownloadProgressDelegate != null)) {
                this.m_OnFileSegmentDownloadProgressDelegate(a, b, c, d, e);
            }
        }

        /// <summary>
        /// Forwards an int, a string and an int unchanged. When the delegate field is null, the
        /// call returns immediately.
        /// </summary>
        public void OnFileDownloadStart(int a, string b, int c) {
            if ((this.m_OnFileDownloadStartDelegate != null)) {
                this.m_OnFileDownloadStartDelegate(a, b, c);
            }
        }

        /// <summary>
        /// Parameter order here is string, int, string. Any handler assigned to this field must
        /// accept arguments in that order, because the delegate type fixes the signature.
        /// </summary>
        public void OnFileDownloadResume(string a, int b, string c) {
            if ((this.m_OnFileDownloadResumeDelegate != null)) {
                this.m_OnFileDownloadResumeDelegate(a, b, c);
            }
        }

        /// <summary>
        /// The constructor is internal, so only code inside this assembly can create a sink. Each
        /// assignment repeats the CLR default of zero or null, which leaves a new sink inert until
        /// delegates are set.
        /// </summary>
        internal _IDownloadXEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnGetFileSizeLastModifiedDelegate = null;
            this.m_OnDownloadCompleteDelegate = null;
            this.m_OnFileDownloadCompleteDelegate = null;
            this.m_OnFileDownloadProgressDelegate = null;
            this.m_OnFileSegmentDownloadProgressDelegate = null;
            this.m_OnFileDownloadStartDelegate = null;
            this.m_OnFileDownloadResumeDelegate = null;
        }
    }

    /// <summary>
    /// TypeLibType 2 is TypeLibTypeFlags.FCanCreate. Because of ComImport, new DownloadXClass()
    /// makes the runtime create the COM object whose class id is given in Guid, rather than run a
    /// managed constructor. The ComSourceInterfaces string names the event interface by its full
    /// type name; each name is ended by a null character, and the whole list is ended by a second
    /// null.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(2)]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("DownloadXProLib._IDownloadXEvents\0\0")]
    [global::System.Runtime.InteropServices.GuidAttribute("D1A7314E-03BD-40E0-BA6A-F37AB575FECF")]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class DownloadXClass : IDownloadX, DownloadX, _IDownloadXEvents_Event {

        /// <summary>
        /// The properties, like the methods below, have no managed body; each accessor is
        /// forwarded to the component by the runtime.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-501)]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual extern uint BackColor { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Dispatch id -512 is the standard DISPID_FONT stock property. Both accessors marshal the
        /// value as a COM interface pointer of type stdole.IFontDisp, not as a managed font object.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
        public virtual extern global::stdole.IFontDisp Font { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] set; }

        /// <summary>
        /// Dispatch id -514 is the standard DISPID_ENABLED stock property. Like the other accessors
        /// here, this one has no managed logic to change.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-514)]
        public virtual extern bool Enabled { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Dispatch id -516 is the standard DISPID_TABSTOP stock property.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-516)]
        public virtual extern bool TabStop { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The value crosses to the component as a BSTR in both directions. On get, the runtime
        /// copies the returned BSTR into a new managed string.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(30)]
        public virtual extern string Columns { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

        /// <summary>
        /// ComAliasName records that the type library declares this value under the alias
        /// System.UInt32. A uint holds the full 32-bit range, so values above int.MaxValue need no
        /// cast.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(28)]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual extern uint ColumnsForeColor { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Uses the same uint alias and has the same full-range behaviour as ColumnsForeColor, but
        /// under dispatch id 29.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(29)]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual extern uint ColumnsBackColor { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The dispatch ids of these properties are not in declaration order; for example, 6 here
        /// follows 29 above. Each id must match the component's own id for the member it names.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern bool CommonSaveFolder { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A BSTR string property. ClearDownloadSessionTempSubfolder below is a separate method
        /// with dispatch id 25.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual extern string DownloadSessionTempSubfolder { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

        /// <summary>
        /// An int property with no range check in managed code. Whatever value is assigned,
        /// including zero or a negative number, is passed on to the component as is.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(31)]
        public virtual extern int ReceiveBufferSize { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Also a plain int passed through unchecked. Its relation to the segmentCount argument of
        /// AddFile is not expressed anywhere in managed code.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern int MinFileSegmentSize { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Another unchecked int property. Setting it here does not by itself start or stop any
        /// transfer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern int ConcurrentDownloadFileCount { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A bool property with dispatch id 12. Nothing on the managed side reacts when it changes.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern bool AutoRemoveCompletedFiles { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// An int with no unit attached in managed code. Whatever scale the component uses is not
        /// visible here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern int ConnectionTimeout { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// An unchecked int under dispatch id 14, declared as a separate member from RetryCount.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual extern int RetryWait { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// An unchecked int under dispatch id 15. Zero and negative values are passed through
        /// exactly like any other value.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern int RetryCount { [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The seven events are extern. Adding or removing a handler has no managed body here, and
        /// the runtime links them to the event interface named in ComSourceInterfaces. Each event
        /// uses the same delegate type as the matching field in _IDownloadXEvents_SinkHelper.
        /// </summary>
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler OnGetFileSizeLastModified;
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnDownloadCompleteEventHandler OnDownloadComplete;
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnFileDownloadCompleteEventHandler OnFileDownloadComplete;
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnFileDownloadProgressEventHandler OnFileDownloadProgress;
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler OnFileSegmentDownloadProgress;
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnFileDownloadStartEventHandler OnFileDownloadStart;
        public virtual extern event global::DownloadXProLib._IDownloadXEvents_OnFileDownloadResumeEventHandler OnFileDownloadResume;

        /// <summary>
        /// Shares dispatch id -512 with the Font property, so both reach the same member on the
        /// component. SpecialName marks this as a property accessor form rather than an ordinary
        /// method. The font travels as an in-only interface pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
        public virtual extern void let_Font([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")] global::stdole.IFontDisp ppFont);

        /// <summary>
        /// columnId is a short, so an int variable or a constant above 32767 needs an explicit cast
        /// before it can be passed. headerText goes out as a BSTR, and width as a 32-bit int.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void SetColumn([global::System.Runtime.InteropServices.InAttribute()] short columnId, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string headerText, [global::System.Runtime.InteropServices.InAttribute()] int width);

        /// <summary>
        /// Both selectors are shorts. The returned BSTR is copied into a new managed string, so
        /// changing the result does not affect the component. The @ prefix makes field a verbatim
        /// identifier, and a named argument still uses the spelling field.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetColumn([global::System.Runtime.InteropServices.InAttribute()] short columnId, [global::System.Runtime.InteropServices.InAttribute()] short @field);

        /// <summary>
        /// Returns a plain int with no marshaling attributes. GetLastErrorDesc is a separate call
        /// under dispatch id 8, so reading both values takes two round trips to the component.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern int GetLastError();

        /// <summary>
        /// Returns a BSTR that the runtime converts into a managed string. The method takes no
        /// arguments.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetLastErrorDesc();

        /// <summary>
        /// Takes four BSTR strings and a short, and returns void, so the caller gets no value back
        /// from this call itself. Every argument is in-only, which means nothing is copied back
        /// into the caller's variables.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void GetFileSizeLastModified([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string url, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string referer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string userName, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string password, [global::System.Runtime.InteropServices.InAttribute()] short options);

        /// <summary>
        /// Takes nine arguments. Seven are in-only BSTR strings, segmentCount is a 32-bit int, and
        /// options is a short. fileSize is declared as a string rather than a number. The method
        /// returns an int.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern int AddFile([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string url, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string fileSize, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string displayFileName, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string savePath, [global::System.Runtime.InteropServices.InAttribute()] int segmentCount, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string referer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string userName, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string password, [global::System.Runtime.InteropServices.InAttribute()] short options);

        /// <summary>
        /// Takes an int and returns a bool. The return value is the only result a caller gets from
        /// this call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(22)]
        public virtual extern bool RemoveFile([global::System.Runtime.InteropServices.InAttribute()] int fileId);

        /// <summary>
        /// Takes no arguments and returns a bool under dispatch id 23.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern bool ClearFiles();

        /// <summary>
        /// Takes no arguments and returns a bool. This is a separate member from the
        /// DownloadSessionTempSubfolder property, which has dispatch id 9.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(25)]
        public virtual extern bool ClearDownloadSessionTempSubfolder();

        /// <summary>
        /// Returns a bool under dispatch id 5. The events declared above are the members of this
        /// class that carry calls from the component back to managed code.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern bool Download();

        /// <summary>
        /// Returns void, so a caller gets no success value from this call. The call shares no
        /// managed state with Download or ResumeDownload.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void StopDownload();

        /// <summary>
        /// Returns a bool under dispatch id 24, separate from Download's id 5.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(24)]
        public virtual extern bool ResumeDownload();

        /// <summary>
        /// Takes an int and a short selector, and returns a new managed string copied from the BSTR
        /// result.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetFileInfo([global::System.Runtime.InteropServices.InAttribute()] int fileId, [global::System.Runtime.InteropServices.InAttribute()] short @field);

        /// <summary>
        /// Takes the same kinds of values as GetFileInfo, plus an int segmentIndex between them.
        /// Argument order matters, because both ints come before the short.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetFileSegmentInfo([global::System.Runtime.InteropServices.InAttribute()] int fileId, [global::System.Runtime.InteropServices.InAttribute()] int segmentIndex, [global::System.Runtime.InteropServices.InAttribute()] short @field);

        /// <summary>
        /// Takes two shorts, at the first and last positions, with three BSTR strings between them.
        /// It returns a bool.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern bool SetProxy([global::System.Runtime.InteropServices.InAttribute()] short protocolId, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string proxyServer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string proxyUserName, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string proxyPassword, [global::System.Runtime.InteropServices.InAttribute()] short method);

        /// <summary>
        /// Takes two short selectors and returns a BSTR that is converted into a managed string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetProxy([global::System.Runtime.InteropServices.InAttribute()] short protocolId, [global::System.Runtime.InteropServices.InAttribute()] short @field);

        /// <summary>
        /// Takes a bool and two ints, all in-only, and returns void.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(26)]
        public virtual extern void SetProgressBar([global::System.Runtime.InteropServices.InAttribute()] bool visible, [global::System.Runtime.InteropServices.InAttribute()] int topMargin, [global::System.Runtime.InteropServices.InAttribute()] int height);

        /// <summary>
        /// Unlike the other getters that take a short selector, this one returns an int instead of
        /// a string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(27)]
        public virtual extern int GetProgressBar([global::System.Runtime.InteropServices.InAttribute()] short @field);

        /// <summary>
        /// Passes a single BSTR string and returns a bool.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(32)]
        public virtual extern bool AddLicense([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string license);
    }
}
