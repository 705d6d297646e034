' The tests make forms and share the Windows Forms thread of the process: run them one by one.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Visual Basic demo's jobs, clicked through the buttons of a shown Form1; downloads land in
''' a temporary current directory. Above all the two completion handlers that Form1 joins with
''' Handles: a download ends with their message box.
''' </summary>
Public NotInheritable Class DemoVBNetTests
    Implements IDisposable

    ''' <summary>
    ''' Fixed session folder under the temp path; only its file name is handed to the control,
    ''' Dispose removes it if it exists, and the download test expects it gone after a successful
    ''' download.
    ''' </summary>
    Private Shared ReadOnly Session As String = Path.Combine(Path.GetTempPath(), "session-C1B8BBF5-7208-4528-92C2-B2C806246B3E")
    ''' <summary>
    ''' Captured before the constructor switches the current directory, and restored in Dispose
    ''' before the test folder is deleted.
    ''' </summary>
    Private ReadOnly oldDirectory As String = Environment.CurrentDirectory
    ''' <summary>
    ''' A fresh random folder for each test instance; as the current directory it receives the
    ''' downloads that the tests read back.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly server As New TestServer()
    Private ReadOnly form As New Form1()
    Private ReadOnly control As AxDownloadX

    Public Sub New()
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        form.Show()
        control = Find(Of AxDownloadX)("DownloadX")
        ' The control saves its list at each change; keep it in the demo's session folder.
        control.DownloadSessionTempSubfolder = Path.GetFileName(Session)
    End Sub

    ''' <summary>
    ''' The form goes first, then the server; the old directory comes back before the folder is
    ''' removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        server.Dispose()
        Environment.CurrentDirectory = oldDirectory
        Directory.Delete(folder, True)
        If Directory.Exists(Session) Then Directory.Delete(Session, True)
    End Sub

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' The search goes through nested containers and takes the first match, so a missing name
        ' throws rather than returning Nothing.
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Clicks the button and returns the texts of the message boxes it shows.</summary>
    Private Function Click(ByVal button As String, Optional ByVal boxes As Integer = 0) As List(Of String)
        ' The boxes argument is the number of message boxes the click is expected to raise; the
        ' default of 0 expects none.
        Return Ui.AnswerMessageBoxes(Sub() Find(Of Button)(button).PerformClick(), boxes)
    End Function

    Private Sub AddFile(ByVal url As String)
        Find(Of TextBox)("txtFileURL").Text = url
        ' An empty result means the URL was accepted without an error box.
        Assert.Empty(Click("btnAddFile"))
    End Sub

    Private Function List() As ListView
        ' Single throws unless the hosted control holds exactly one ListView.
        Return DirectCast(control.GetOcx(), Control).Controls.OfType(Of ListView)().Single()
    End Function

    <Fact>
    Public Sub ColumnButtonsMoveColumnsAndTheControlShowsThem()
        Dim current As ListBox = Find(Of ListBox)("lbCurrentColumns")
        current.SelectedIndex = 0
        Click("btnColumnRemove")
        current.SelectedIndex = 1
        Click("btnColumnUp")
        Click("btnColumnDown")
        Click("btnColumnDown")
        Click("btnColumnSet")
        ' The expected order has 2 and 3 swapped after one Up and two Downs, and the removed
        ' column 0 last; Columns(1) is the second shown header.
        Assert.Equal("1;3;2;4;5;6;7;8;9;10;11;0", control.Columns)
        Assert.Equal("Downloaded percent", List().Columns(1).Text)
    End Sub

    <Fact>
    Public Sub ShowProgressBarShowsAndHidesTheBar()
        Dim box As CheckBox = Find(Of CheckBox)("chbShowProgressBar")
        ' CheckBox has no public PerformClick and OnClick is protected, so it is reached by
        ' reflection; each call toggles the box.
        Dim onClick = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        onClick.Invoke(box, New Object() {EventArgs.Empty})
        Assert.Equal(0, control.GetProgressBar(0))
        onClick.Invoke(box, New Object() {EventArgs.Empty})
        Assert.Equal(1, control.GetProgressBar(0))
    End Sub

    <Fact>
    Public Sub AddFileAddsARowAndClearEmptiesTheList()
        AddFile(server.Add("a.bin", TestServer.Content(1000)))
        Assert.Equal(1, List().Items.Count)
        ' Adding the same URL a second time must raise exactly one error box.
        Assert.StartsWith("The file cannot be added:" & vbCrLf & vbCrLf, Click("btnAddFile", 1).Single())
        Click("btnClearFiles")
        Assert.Equal(0, List().Items.Count)
    End Sub

    <Fact>
    Public Sub AProtocolFillsItsMethodsAndSetProxyTakesTheProxy()
        Find(Of ComboBox)("cmbProxyProtocol").SelectedIndex = 2
        ' Protocol index 2 lists eight methods, and GetProxy(2, 0) reads back host and port for
        ' that protocol.
        Assert.Equal(8, Find(Of ComboBox)("cmbProxyMethod").Items.Count)
        Find(Of TextBox)("txtProxyHost").Text = "127.0.0.1"
        Find(Of TextBox)("txtProxyPort").Text = "3128"
        Assert.Empty(Click("btnSetProxy"))
        Assert.Equal("127.0.0.1:3128", control.GetProxy(2, 0))
        Find(Of TextBox)("txtProxyPort").Text = "port"
        ' A non-numeric port must produce a single error box instead of setting the proxy.
        Assert.StartsWith("The proxy cannot be set:" & vbCrLf & vbCrLf, Click("btnSetProxy", 1).Single())
    End Sub

    <Fact>
    Public Sub DownloadEndsWithItsMessageAndTheFile()
        Dim data As Byte() = TestServer.Content(100000)
        AddFile(server.Add("a.bin", data))
        Assert.Equal({"Download completed successfully!"}, Click("btnDownload", 1))
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(folder, "a.bin")))
        Assert.False(Directory.Exists(Session))
    End Sub

    <Fact>
    Public Sub AFailingUrlIsNamedInTheErrorList()
        AddFile(server.Add("a.bin", TestServer.Content(1000)))
        AddFile(server.BaseUrl & "missing.bin")
        Dim text As String = Click("btnDownload", 1).Single()
        ' The text is the heading, blank lines, then each failing URL followed by "-->" and its
        ' reason.
        Assert.StartsWith("Download failed with the following errors:" & vbCrLf & vbCrLf & vbCrLf & server.BaseUrl & "missing.bin --> ", text)
        Assert.Contains("404", text)
    End Sub

    <Fact>
    Public Sub StopStopsAndResumeFinishesTheFile()
        Dim data As Byte() = TestServer.Content(400000)
        ' The delay slows the transfer so Stop lands mid-file; WaitFor polls until field 4 of file
        ' 0 is above zero.
        server.ChunkDelay = 40
        AddFile(server.Add("a.bin", data))
        Click("btnDownload")
        Assert.True(Ui.WaitFor(Function() Long.Parse(control.GetFileInfo(0, 4)) > 0))
        Assert.StartsWith("Download failed", Click("btnStopDownload", 1).Single())
        ' With the delay removed, Resume must finish, and the file must match the whole content.
        server.ChunkDelay = 0
        Assert.Equal({"Download completed successfully!"}, Click("btnResumeDownload", 1))
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(folder, "a.bin")))
    End Sub
End Class
