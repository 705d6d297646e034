''' <summary>
''' Configures a download component from a WinForms form and reports its results back to the user.
''' The constructor fills the current-column list and the proxy protocol list; the column buttons
''' reorder ListBoxItem entries between two list boxes, and each change is pushed to the component
''' as an Id string by RefreshColumns. Changing the proxy protocol rebuilds the proxy method list
''' that btnSetProxy later reads. Download and resume both reset g_Errors and use the same temp
''' subfolder name. Per-file failures are appended to g_Errors during the run, and the
''' download-complete event either shows that text or clears the subfolder.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Holds one line per failed file in the current run, built in OnFileDownloadComplete and shown
    ''' by OnDownloadComplete; emptied before each Download or ResumeDownload.
    ''' </summary>
    Dim g_Errors As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Each item's Id is the number RefreshColumns sends to the component; the constructor does
        ' not call RefreshColumns, so Columns is first set on the first column edit.
        lbCurrentColumns.Items.Add(New ListBoxItem(0, "File name"))
        lbCurrentColumns.Items.Add(New ListBoxItem(1, "File size (KB)"))
        lbCurrentColumns.Items.Add(New ListBoxItem(2, "Downloaded size (KB)"))
        lbCurrentColumns.Items.Add(New ListBoxItem(3, "Downloaded percent"))
        lbCurrentColumns.Items.Add(New ListBoxItem(4, "Downloaded time"))
        lbCurrentColumns.Items.Add(New ListBoxItem(5, "Remain size (KB)"))
        lbCurrentColumns.Items.Add(New ListBoxItem(6, "Remain percent"))
        lbCurrentColumns.Items.Add(New ListBoxItem(7, "Remain time"))
        lbCurrentColumns.Items.Add(New ListBoxItem(8, "Rate (KB/s)"))
        lbCurrentColumns.Items.Add(New ListBoxItem(9, "URL path only"))
        lbCurrentColumns.Items.Add(New ListBoxItem(10, "URL"))
        lbCurrentColumns.Items.Add(New ListBoxItem(11, "Number of file segments"))

        cmbProxyProtocol.Items.Add(New ListBoxItem(0, "HTTP"))
        cmbProxyProtocol.Items.Add(New ListBoxItem(1, "HTTPS"))
        cmbProxyProtocol.Items.Add(New ListBoxItem(2, "FTP"))
        cmbProxyProtocol.Items.Add(New ListBoxItem(3, "Secure FTP/FTPS"))
        ' Setting the index raises SelectedIndexChanged, whose handler builds the initial proxy
        ' method list, so cmbProxyMethod is filled before any user action.
        cmbProxyProtocol.SelectedIndex = 0
    End Sub

    Private Sub btnColumnSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColumnSet.Click
        If lbAvailableColumns.SelectedItem IsNot Nothing Then
            ' The selected item is added to the end of the current list first and then removed
            ' from the available list, so it keeps its Id and text.
            lbCurrentColumns.Items.Add(lbAvailableColumns.SelectedItem)
            lbAvailableColumns.Items.Remove(lbAvailableColumns.SelectedItem)
            lbCurrentColumns.SelectedIndex = lbCurrentColumns.Items.Count - 1
            RefreshColumns()
        End If
    End Sub

    Private Sub btnColumnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColumnRemove.Click
        If lbCurrentColumns.SelectedItem IsNot Nothing Then
            lbAvailableColumns.Items.Add(lbCurrentColumns.SelectedItem)
            lbCurrentColumns.Items.Remove(lbCurrentColumns.SelectedItem)
            lbAvailableColumns.SelectedIndex = lbAvailableColumns.Items.Count - 1
            RefreshColumns()
        End If
    End Sub

    Private Sub btnColumnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColumnUp.Click
        ' SelectedIndex > 0 keeps the first item from moving to index -1.
        If (Not (lbCurrentColumns.SelectedItem Is Nothing) And (lbCurrentColumns.SelectedIndex > 0)) Then
            Dim item As ListBoxItem = DirectCast(lbCurrentColumns.SelectedItem, ListBoxItem)
            Dim index As Integer = lbCurrentColumns.SelectedIndex
            lbCurrentColumns.Items.Remove(lbCurrentColumns.SelectedItem)
            ' Remove then insert at one less: with index 3, the item goes to position 2 and stays
            ' selected there.
            lbCurrentColumns.Items.Insert(index - 1, item)
            lbCurrentColumns.SelectedIndex = index - 1
            RefreshColumns()
        End If
    End Sub

    Private Sub btnColumnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColumnDown.Click
        ' The upper bound stops the last item moving past the end; with 5 items, only indices 0 to
        ' 3 can move down.
        If (Not (lbCurrentColumns.SelectedItem Is Nothing) And (lbCurrentColumns.SelectedIndex < lbCurrentColumns.Items.Count - 1)) Then
            Dim item As ListBoxItem = DirectCast(lbCurrentColumns.SelectedItem, ListBoxItem)
            Dim index As Integer = lbCurrentColumns.SelectedIndex
            lbCurrentColumns.Items.Remove(lbCurrentColumns.SelectedItem)
            lbCurrentColumns.Items.Insert(index + 1, item)
            lbCurrentColumns.SelectedIndex = index + 1
            RefreshColumns()
        End If
    End Sub

    ''' <summary>
    ''' Sends the current list's Ids, in display order, as one semicolon-separated string.
    ''' </summary>
    Private Sub RefreshColumns()
        Dim columns As String = ""

        For Each item As ListBoxItem In lbCurrentColumns.Items
            columns &= item.Id & ";"
        Next

        ' Drops the trailing semicolon: Ids 2, 0, 5 give "2;0;5;" and become "2;0;5". An empty
        ' list leaves the string empty, so nothing is cut.
        If (columns.Length > 0) Then
            columns = columns.Substring(0, columns.Length - 1)
        End If

        DownloadX.Columns = columns
    End Sub

    Private Sub chbShowProgressBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chbShowProgressBar.Click
        DownloadX.SetProgressBar(chbShowProgressBar.Checked, -1, -1)
    End Sub

    Private Sub btnAddFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFile.Click
        ' A result of -1 or lower means the file was not added.
        Dim result As Integer = DownloadX.AddFile(txtFileURL.Text, "-1", txtDisplayFileName.Text, "", 1, "", txtFileUserName.Text, txtFilePassword.Text, 0)

        If (result > -1) Then
            ' Inputs are cleared only on success, so a failed entry stays in place for correction.
            txtFileURL.Text = ""
            txtDisplayFileName.Text = ""
            txtFileUserName.Text = ""
            txtFilePassword.Text = ""
        Else
            MessageBox.Show("The file cannot be added:" + vbCrLf + vbCrLf + DownloadX.GetLastErrorDesc(), "DownloadX")
        End If
    End Sub

    Private Sub btnClearFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearFiles.Click
        DownloadX.ClearFiles()
    End Sub

    Private Sub cmbProxyProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbProxyProtocol.SelectedIndexChanged
        ' Switching protocol clears all proxy fields, since the previous values belonged to the
        ' other protocol.
        txtProxyHost.Text = ""
        txtProxyPort.Text = ""
        txtProxyUserName.Text = ""
        txtProxyPassword.Text = ""
        cmbProxyMethod.Items.Clear()

        ' HTTP and HTTPS get the HTTP methods. All other protocols get the FTP methods.
        If (DirectCast(cmbProxyProtocol.SelectedItem, ListBoxItem).Id = DownloadXProLib.HTTPProtocols.ptHTTP Or DirectCast(cmbProxyProtocol.SelectedItem, ListBoxItem).Id = DownloadXProLib.HTTPProtocols.ptHTTPS) Then
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.HTTPProxyMethods.httpproxymethodStandard, "Standard"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.HTTPProxyMethods.httpproxymethodHTTPTunnel, "HTTP CONNECT (tunneling)"))
        Else
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodSITE, "SITE host"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodUSER_atHost, "USER userName@host"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodUSERLogin, "USER with login"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodUSERPASSACCT, "USER/PASS/ACCT"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodOPEN, "OPEN host"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodUSERProxy_atHost, "USER proxyUserName@host"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodUSER_USER, "USER/USER"))
            cmbProxyMethod.Items.Add(New ListBoxItem(DownloadXProLib.FTPProxyMethods.ftpproxymethodUSER_atProxy_atHost, "USER userName@proxyUserName@host"))
        End If

        ' Selecting the first method means cmbProxyMethod always has a selection, which
        ' btnSetProxy casts without a null check.
        cmbProxyMethod.SelectedIndex = 0
    End Sub

    Private Sub btnSetProxy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetProxy.Click
        Dim proxyHost As String = txtProxyHost.Text
        Dim proxyHostAndPort As String
        Dim proxyPort As String = txtProxyPort.Text

        ' An empty port sends the host alone; host "myhost" with port "8080" gives "myhost:8080".
        If (proxyPort = "") Then
            proxyHostAndPort = proxyHost
        Else
            proxyHostAndPort = proxyHost & ":" & proxyPort
        End If

        ' Both Ids are narrowed to Short with CShort before being passed to SetProxy.
        Dim result As Boolean = DownloadX.SetProxy(CShort(DirectCast(cmbProxyProtocol.SelectedItem, ListBoxItem).Id), proxyHostAndPort, txtProxyUserName.Text, txtProxyPassword.Text, CShort(DirectCast(cmbProxyMethod.SelectedItem, ListBoxItem).Id))

        If (result = False) Then
            MessageBox.Show("The proxy cannot be set:" + vbCrLf + vbCrLf + DownloadX.GetLastErrorDesc(), "DownloadX")
        End If
    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownload.Click
        ' Errors from a previous run are discarded so the final report lists only this run's
        ' failures.
        g_Errors = ""
        ' ResumeDownload uses the same subfolder name, so a resumed run finds the data written
        ' under this folder.
        DownloadX.DownloadSessionTempSubfolder = "session-C1B8BBF5-7208-4528-92C2-B2C806246B3E"

        Dim result As Boolean = DownloadX.Download()

        If result = False Then
            MessageBox.Show("Download cannot be started:" + vbCrLf + vbCrLf + DownloadX.GetLastErrorDesc(), "DownloadX")
        End If
    End Sub

    Private Sub btnStopDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStopDownload.Click
        DownloadX.StopDownload()
    End Sub

    Private Sub btnResumeDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResumeDownload.Click
        g_Errors = ""
        ' Same subfolder name as btnDownload_Click, which ties the resumed run to the earlier
        ' one's temp data.
        DownloadX.DownloadSessionTempSubfolder = "session-C1B8BBF5-7208-4528-92C2-B2C806246B3E"

        Dim result As Boolean = DownloadX.ResumeDownload()

        If result = False Then
            MessageBox.Show("Download cannot be resumed:" + vbCrLf + vbCrLf + DownloadX.GetLastErrorDesc(), "DownloadX")
        End If
    End Sub

    Private Sub DownloadX_OnFileDownloadComplete(ByVal sender As Object, ByVal e As AxDownloadXProLib._IDownloadXEvents_OnFileDownloadCompleteEvent) Handles DownloadX.OnFileDownloadComplete
        If e.result Then
            'file downloaded successfully
        Else
            ' Adds the failing file's info and the component's last error text to g_Errors;
            ' successful files add nothing.
            g_Errors &= vbCrLf & DownloadX.GetFileInfo(e.fileId, 0) & " --> " & DownloadX.GetLastErrorDesc()
        End If
    End Sub

    Private Sub DownloadX_OnDownloadComplete(ByVal sender As Object, ByVal e As AxDownloadXProLib._IDownloadXEvents_OnDownloadCompleteEvent) Handles DownloadX.OnDownloadComplete
        If e.result Then
            MessageBox.Show("Download completed successfully!", "DownloadX")
            ' The temp subfolder is cleared only after full success; on failure it is kept for
            ' ResumeDownload.
            DownloadX.ClearDownloadSessionTempSubfolder()
        Else
            ' g_Errors starts with a line break, so the list begins on its own line under the
            ' heading.
            MessageBox.Show("Download failed with the following errors:" + vbCrLf + vbCrLf + g_Errors, "DownloadX")
        End If
    End Sub
End Class
