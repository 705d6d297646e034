<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.grbProxySettings = New System.Windows.Forms.GroupBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cmbProxyMethod = New System.Windows.Forms.ComboBox()
        Me.lblProxyMethod = New System.Windows.Forms.Label()
        Me.txtProxyPort = New System.Windows.Forms.TextBox()
        Me.lblProxyPort = New System.Windows.Forms.Label()
        Me.txtProxyHost = New System.Windows.Forms.TextBox()
        Me.lblProxyHost = New System.Windows.Forms.Label()
        Me.cmbProxyProtocol = New System.Windows.Forms.ComboBox()
        Me.btnSetProxy = New System.Windows.Forms.Button()
        Me.txtProxyPassword = New System.Windows.Forms.TextBox()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.txtProxyUserName = New System.Windows.Forms.TextBox()
        Me.lblProxyUserName = New System.Windows.Forms.Label()
        Me.lblProxyProtocol = New System.Windows.Forms.Label()
        Me.grbFilesToDownload = New System.Windows.Forms.GroupBox()
        Me.txtDisplayFileName = New System.Windows.Forms.TextBox()
        Me.lblDisplayFileName = New System.Windows.Forms.Label()
        Me.btnClearFiles = New System.Windows.Forms.Button()
        Me.btnAddFile = New System.Windows.Forms.Button()
        Me.txtFilePassword = New System.Windows.Forms.TextBox()
        Me.lblFilePassword = New System.Windows.Forms.Label()
        Me.txtFileUserName = New System.Windows.Forms.TextBox()
        Me.lblFileUserName = New System.Windows.Forms.Label()
        Me.txtFileURL = New System.Windows.Forms.TextBox()
        Me.lblFileURL = New System.Windows.Forms.Label()
        Me.grbColumnsAndProgressBar = New System.Windows.Forms.GroupBox()
        Me.chbShowProgressBar = New System.Windows.Forms.CheckBox()
        Me.btnColumnDown = New System.Windows.Forms.Button()
        Me.btnColumnUp = New System.Windows.Forms.Button()
        Me.btnColumnSet = New System.Windows.Forms.Button()
        Me.btnColumnRemove = New System.Windows.Forms.Button()
        Me.lbCurrentColumns = New System.Windows.Forms.ListBox()
        Me.lbAvailableColumns = New System.Windows.Forms.ListBox()
        Me.lblCurrentColumns = New System.Windows.Forms.Label()
        Me.lblAvailableColumns = New System.Windows.Forms.Label()
        Me.grbDownload = New System.Windows.Forms.GroupBox()
        Me.btnResumeDownload = New System.Windows.Forms.Button()
        Me.btnStopDownload = New System.Windows.Forms.Button()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.DownloadX = New AxDownloadXProLib.AxDownloadX()
        Me.grbProxySettings.SuspendLayout()
        Me.grbFilesToDownload.SuspendLayout()
        Me.grbColumnsAndProgressBar.SuspendLayout()
        Me.grbDownload.SuspendLayout()
        CType(Me.DownloadX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grbProxySettings
        '
        Me.grbProxySettings.Controls.Add(Me.label1)
        Me.grbProxySettings.Controls.Add(Me.cmbProxyMethod)
        Me.grbProxySettings.Controls.Add(Me.lblProxyMethod)
        Me.grbProxySettings.Controls.Add(Me.txtProxyPort)
        Me.grbProxySettings.Controls.Add(Me.lblProxyPort)
        Me.grbProxySettings.Controls.Add(Me.txtProxyHost)
        Me.grbProxySettings.Controls.Add(Me.lblProxyHost)
        Me.grbProxySettings.Controls.Add(Me.cmbProxyProtocol)
        Me.grbProxySettings.Controls.Add(Me.btnSetProxy)
        Me.grbProxySettings.Controls.Add(Me.txtProxyPassword)
        Me.grbProxySettings.Controls.Add(Me.lblProxyPassword)
        Me.grbProxySettings.Controls.Add(Me.txtProxyUserName)
        Me.grbProxySettings.Controls.Add(Me.lblProxyUserName)
        Me.grbProxySettings.Controls.Add(Me.lblProxyProtocol)
        Me.grbProxySettings.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grbProxySettings.Location = New System.Drawing.Point(12, 482)
        Me.grbProxySettings.Name = "grbProxySettings"
        Me.grbProxySettings.Size = New System.Drawing.Size(950, 117)
        Me.grbProxySettings.TabIndex = 3
        Me.grbProxySettings.TabStop = False
        Me.grbProxySettings.Text = "Proxy settings"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.label1.Location = New System.Drawing.Point(172, 63)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(523, 13)
        Me.label1.TabIndex = 10
        Me.label1.Text = "* The default proxy settings in DownloadX are taken from the proxy settings in Mi" & _
            "crosoft Internet Explorer."
        '
        'cmbProxyMethod
        '
        Me.cmbProxyMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProxyMethod.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbProxyMethod.FormattingEnabled = True
        Me.cmbProxyMethod.ItemHeight = 13
        Me.cmbProxyMethod.Location = New System.Drawing.Point(13, 82)
        Me.cmbProxyMethod.MaxDropDownItems = 4
        Me.cmbProxyMethod.Name = "cmbProxyMethod"
        Me.cmbProxyMethod.Size = New System.Drawing.Size(311, 21)
        Me.cmbProxyMethod.TabIndex = 12
        '
        'lblProxyMethod
        '
        Me.lblProxyMethod.AutoSize = True
        Me.lblProxyMethod.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblProxyMethod.Location = New System.Drawing.Point(12, 66)
        Me.lblProxyMethod.Name = "lblProxyMethod"
        Me.lblProxyMethod.Size = New System.Drawing.Size(47, 13)
        Me.lblProxyMethod.TabIndex = 11
        Me.lblProxyMethod.Text = "Method:"
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtProxyPort.Location = New System.Drawing.Point(333, 36)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(150, 21)
        Me.txtProxyPort.TabIndex = 5
        '
        'lblProxyPort
        '
        Me.lblProxyPort.AutoSize = True
        Me.lblProxyPort.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblProxyPort.Location = New System.Drawing.Point(332, 20)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Size = New System.Drawing.Size(80, 13)
        Me.lblProxyPort.TabIndex = 4
        Me.lblProxyPort.Text = "Port (optional):"
        '
        'txtProxyHost
        '
        Me.txtProxyHost.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtProxyHost.Location = New System.Drawing.Point(173, 36)
        Me.txtProxyHost.Name = "txtProxyHost"
        Me.txtProxyHost.Size = New System.Drawing.Size(150, 21)
        Me.txtProxyHost.TabIndex = 3
        '
        'lblProxyHost
        '
        Me.lblProxyHost.AutoSize = True
        Me.lblProxyHost.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblProxyHost.Location = New System.Drawing.Point(172, 20)
        Me.lblProxyHost.Name = "lblProxyHost"
        Me.lblProxyHost.Size = New System.Drawing.Size(33, 13)
        Me.lblProxyHost.TabIndex = 2
        Me.lblProxyHost.Text = "Host:"
        '
        'cmbProxyProtocol
        '
        Me.cmbProxyProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProxyProtocol.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbProxyProtocol.FormattingEnabled = True
        Me.cmbProxyProtocol.ItemHeight = 13
        Me.cmbProxyProtocol.Location = New System.Drawing.Point(13, 36)
        Me.cmbProxyProtocol.MaxDropDownItems = 4
        Me.cmbProxyProtocol.Name = "cmbProxyProtocol"
        Me.cmbProxyProtocol.Size = New System.Drawing.Size(150, 21)
        Me.cmbProxyProtocol.TabIndex = 1
        '
        'btnSetProxy
        '
        Me.btnSetProxy.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnSetProxy.Location = New System.Drawing.Point(338, 81)
        Me.btnSetProxy.Name = "btnSetProxy"
        Me.btnSetProxy.Size = New System.Drawing.Size(100, 23)
        Me.btnSetProxy.TabIndex = 13
        Me.btnSetProxy.Text = "Set &Proxy"
        Me.btnSetProxy.UseVisualStyleBackColor = True
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtProxyPassword.Location = New System.Drawing.Point(653, 36)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.Size = New System.Drawing.Size(150, 21)
        Me.txtProxyPassword.TabIndex = 9
        Me.txtProxyPassword.UseSystemPasswordChar = True
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.AutoSize = True
        Me.lblProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblProxyPassword.Location = New System.Drawing.Point(652, 20)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(106, 13)
        Me.lblProxyPassword.TabIndex = 8
        Me.lblProxyPassword.Text = "Password (optional):"
        '
        'txtProxyUserName
        '
        Me.txtProxyUserName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtProxyUserName.Location = New System.Drawing.Point(493, 36)
        Me.txtProxyUserName.Name = "txtProxyUserName"
        Me.txtProxyUserName.Size = New System.Drawing.Size(150, 21)
        Me.txtProxyUserName.TabIndex = 7
        '
        'lblProxyUserName
        '
        Me.lblProxyUserName.AutoSize = True
        Me.lblProxyUserName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblProxyUserName.Location = New System.Drawing.Point(492, 20)
        Me.lblProxyUserName.Name = "lblProxyUserName"
        Me.lblProxyUserName.Size = New System.Drawing.Size(111, 13)
        Me.lblProxyUserName.TabIndex = 6
        Me.lblProxyUserName.Text = "User name (optional):"
        '
        'lblProxyProtocol
        '
        Me.lblProxyProtocol.AutoSize = True
        Me.lblProxyProtocol.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblProxyProtocol.Location = New System.Drawing.Point(12, 20)
        Me.lblProxyProtocol.Name = "lblProxyProtocol"
        Me.lblProxyProtocol.Size = New System.Drawing.Size(50, 13)
        Me.lblProxyProtocol.TabIndex = 0
        Me.lblProxyProtocol.Text = "Protocol:"
        '
        'grbFilesToDownload
        '
        Me.grbFilesToDownload.Controls.Add(Me.txtDisplayFileName)
        Me.grbFilesToDownload.Controls.Add(Me.lblDisplayFileName)
        Me.grbFilesToDownload.Controls.Add(Me.btnClearFiles)
        Me.grbFilesToDownload.Controls.Add(Me.btnAddFile)
        Me.grbFilesToDownload.Controls.Add(Me.txtFilePassword)
        Me.grbFilesToDownload.Controls.Add(Me.lblFilePassword)
        Me.grbFilesToDownload.Controls.Add(Me.txtFileUserName)
        Me.grbFilesToDownload.Controls.Add(Me.lblFileUserName)
        Me.grbFilesToDownload.Controls.Add(Me.txtFileURL)
        Me.grbFilesToDownload.Controls.Add(Me.lblFileURL)
        Me.grbFilesToDownload.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grbFilesToDownload.Location = New System.Drawing.Point(12, 385)
        Me.grbFilesToDownload.Name = "grbFilesToDownload"
        Me.grbFilesToDownload.Size = New System.Drawing.Size(950, 85)
        Me.grbFilesToDownload.TabIndex = 2
        Me.grbFilesToDownload.TabStop = False
        Me.grbFilesToDownload.Text = "Files to download"
        '
        'txtDisplayFileName
        '
        Me.txtDisplayFileName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtDisplayFileName.Location = New System.Drawing.Point(334, 36)
        Me.txtDisplayFileName.Name = "txtDisplayFileName"
        Me.txtDisplayFileName.Size = New System.Drawing.Size(150, 21)
        Me.txtDisplayFileName.TabIndex = 3
        '
        'lblDisplayFileName
        '
        Me.lblDisplayFileName.AutoSize = True
        Me.lblDisplayFileName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDisplayFileName.Location = New System.Drawing.Point(333, 20)
        Me.lblDisplayFileName.Name = "lblDisplayFileName"
        Me.lblDisplayFileName.Size = New System.Drawing.Size(91, 13)
        Me.lblDisplayFileName.TabIndex = 2
        Me.lblDisplayFileName.Text = "Display file name:"
        '
        'btnClearFiles
        '
        Me.btnClearFiles.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnClearFiles.Location = New System.Drawing.Point(818, 49)
        Me.btnClearFiles.Name = "btnClearFiles"
        Me.btnClearFiles.Size = New System.Drawing.Size(100, 23)
        Me.btnClearFiles.TabIndex = 9
        Me.btnClearFiles.Text = "&Clear"
        Me.btnClearFiles.UseVisualStyleBackColor = True
        '
        'btnAddFile
        '
        Me.btnAddFile.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnAddFile.Location = New System.Drawing.Point(818, 20)
        Me.btnAddFile.Name = "btnAddFile"
        Me.btnAddFile.Size = New System.Drawing.Size(100, 23)
        Me.btnAddFile.TabIndex = 8
        Me.btnAddFile.Text = "&Add File"
        Me.btnAddFile.UseVisualStyleBackColor = True
        '
        'txtFilePassword
        '
        Me.txtFilePassword.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFilePassword.Location = New System.Drawing.Point(654, 36)
        Me.txtFilePassword.Name = "txtFilePassword"
        Me.txtFilePassword.Size = New System.Drawing.Size(150, 21)
        Me.txtFilePassword.TabIndex = 7
        Me.txtFilePassword.UseSystemPasswordChar = True
        '
        'lblFilePassword
        '
        Me.lblFilePassword.AutoSize = True
        Me.lblFilePassword.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblFilePassword.Location = New System.Drawing.Point(653, 20)
        Me.lblFilePassword.Name = "lblFilePassword"
        Me.lblFilePassword.Size = New System.Drawing.Size(106, 13)
        Me.lblFilePassword.TabIndex = 6
        Me.lblFilePassword.Text = "Password (optional):"
        '
        'txtFileUserName
        '
        Me.txtFileUserName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFileUserName.Location = New System.Drawing.Point(494, 36)
        Me.txtFileUserName.Name = "txtFileUserName"
        Me.txtFileUserName.Size = New System.Drawing.Size(150, 21)
        Me.txtFileUserName.TabIndex = 5
        '
        'lblFileUserName
        '
        Me.lblFileUserName.AutoSize = True
        Me.lblFileUserName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblFileUserName.Location = New System.Drawing.Point(493, 20)
        Me.lblFileUserName.Name = "lblFileUserName"
        Me.lblFileUserName.Size = New System.Drawing.Size(111, 13)
        Me.lblFileUserName.TabIndex = 4
        Me.lblFileUserName.Text = "User name (optional):"
        '
        'txtFileURL
        '
        Me.txtFileURL.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFileURL.Location = New System.Drawing.Point(13, 36)
        Me.txtFileURL.Name = "txtFileURL"
        Me.txtFileURL.Size = New System.Drawing.Size(312, 21)
        Me.txtFileURL.TabIndex = 1
        '
        'lblFileURL
        '
        Me.lblFileURL.AutoSize = True
        Me.lblFileURL.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblFileURL.Location = New System.Drawing.Point(12, 20)
        Me.lblFileURL.Name = "lblFileURL"
        Me.lblFileURL.Size = New System.Drawing.Size(49, 13)
        Me.lblFileURL.TabIndex = 0
        Me.lblFileURL.Text = "File URL:"
        '
        'grbColumnsAndProgressBar
        '
        Me.grbColumnsAndProgressBar.Controls.Add(Me.chbShowProgressBar)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.btnColumnDown)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.btnColumnUp)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.btnColumnSet)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.btnColumnRemove)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.lbCurrentColumns)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.lbAvailableColumns)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.lblCurrentColumns)
        Me.grbColumnsAndProgressBar.Controls.Add(Me.lblAvailableColumns)
        Me.grbColumnsAndProgressBar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grbColumnsAndProgressBar.Location = New System.Drawing.Point(12, 254)
        Me.grbColumnsAndProgressBar.Name = "grbColumnsAndProgressBar"
        Me.grbColumnsAndProgressBar.Size = New System.Drawing.Size(950, 119)
        Me.grbColumnsAndProgressBar.TabIndex = 1
        Me.grbColumnsAndProgressBar.TabStop = False
        Me.grbColumnsAndProgressBar.Text = "Columns and progress bar"
        '
        'chbShowProgressBar
        '
        Me.chbShowProgressBar.AutoSize = True
        Me.chbShowProgressBar.Checked = True
        Me.chbShowProgressBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbShowProgressBar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chbShowProgressBar.Location = New System.Drawing.Point(670, 38)
        Me.chbShowProgressBar.Name = "chbShowProgressBar"
        Me.chbShowProgressBar.Size = New System.Drawing.Size(116, 17)
        Me.chbShowProgressBar.TabIndex = 8
        Me.chbShowProgressBar.Text = "S&how progress bar"
        Me.chbShowProgressBar.UseVisualStyleBackColor = True
        '
        'btnColumnDown
        '
        Me.btnColumnDown.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnColumnDown.Location = New System.Drawing.Point(512, 65)
        Me.btnColumnDown.Name = "btnColumnDown"
        Me.btnColumnDown.Size = New System.Drawing.Size(80, 24)
        Me.btnColumnDown.TabIndex = 7
        Me.btnColumnDown.Text = "D&own"
        Me.btnColumnDown.UseVisualStyleBackColor = True
        '
        'btnColumnUp
        '
        Me.btnColumnUp.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnColumnUp.Location = New System.Drawing.Point(512, 36)
        Me.btnColumnUp.Name = "btnColumnUp"
        Me.btnColumnUp.Size = New System.Drawing.Size(80, 24)
        Me.btnColumnUp.TabIndex = 6
        Me.btnColumnUp.Text = "&Up"
        Me.btnColumnUp.UseVisualStyleBackColor = True
        '
        'btnColumnSet
        '
        Me.btnColumnSet.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnColumnSet.Location = New System.Drawing.Point(227, 44)
        Me.btnColumnSet.Name = "btnColumnSet"
        Me.btnColumnSet.Size = New System.Drawing.Size(57, 23)
        Me.btnColumnSet.TabIndex = 2
        Me.btnColumnSet.Text = "&>>"
        Me.btnColumnSet.UseVisualStyleBackColor = True
        '
        'btnColumnRemove
        '
        Me.btnColumnRemove.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnColumnRemove.Location = New System.Drawing.Point(227, 73)
        Me.btnColumnRemove.Name = "btnColumnRemove"
        Me.btnColumnRemove.Size = New System.Drawing.Size(57, 23)
        Me.btnColumnRemove.TabIndex = 3
        Me.btnColumnRemove.Text = "&<<"
        Me.btnColumnRemove.UseVisualStyleBackColor = True
        '
        'lbCurrentColumns
        '
        Me.lbCurrentColumns.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lbCurrentColumns.FormattingEnabled = True
        Me.lbCurrentColumns.Location = New System.Drawing.Point(298, 36)
        Me.lbCurrentColumns.Name = "lbCurrentColumns"
        Me.lbCurrentColumns.Size = New System.Drawing.Size(200, 69)
        Me.lbCurrentColumns.TabIndex = 5
        '
        'lbAvailableColumns
        '
        Me.lbAvailableColumns.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lbAvailableColumns.FormattingEnabled = True
        Me.lbAvailableColumns.Location = New System.Drawing.Point(13, 36)
        Me.lbAvailableColumns.Name = "lbAvailableColumns"
        Me.lbAvailableColumns.Size = New System.Drawing.Size(200, 69)
        Me.lbAvailableColumns.TabIndex = 1
        '
        'lblCurrentColumns
        '
        Me.lblCurrentColumns.AutoSize = True
        Me.lblCurrentColumns.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblCurrentColumns.Location = New System.Drawing.Point(297, 20)
        Me.lblCurrentColumns.Name = "lblCurrentColumns"
        Me.lblCurrentColumns.Size = New System.Drawing.Size(89, 13)
        Me.lblCurrentColumns.TabIndex = 4
        Me.lblCurrentColumns.Text = "Current columns:"
        '
        'lblAvailableColumns
        '
        Me.lblAvailableColumns.AutoSize = True
        Me.lblAvailableColumns.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblAvailableColumns.Location = New System.Drawing.Point(12, 20)
        Me.lblAvailableColumns.Name = "lblAvailableColumns"
        Me.lblAvailableColumns.Size = New System.Drawing.Size(95, 13)
        Me.lblAvailableColumns.TabIndex = 0
        Me.lblAvailableColumns.Text = "Available columns:"
        '
        'grbDownload
        '
        Me.grbDownload.Controls.Add(Me.btnResumeDownload)
        Me.grbDownload.Controls.Add(Me.btnStopDownload)
        Me.grbDownload.Controls.Add(Me.btnDownload)
        Me.grbDownload.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grbDownload.Location = New System.Drawing.Point(12, 611)
        Me.grbDownload.Name = "grbDownload"
        Me.grbDownload.Size = New System.Drawing.Size(950, 59)
        Me.grbDownload.TabIndex = 4
        Me.grbDownload.TabStop = False
        Me.grbDownload.Text = "Download"
        '
        'btnResumeDownload
        '
        Me.btnResumeDownload.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnResumeDownload.Location = New System.Drawing.Point(439, 23)
        Me.btnResumeDownload.Name = "btnResumeDownload"
        Me.btnResumeDownload.Size = New System.Drawing.Size(200, 23)
        Me.btnResumeDownload.TabIndex = 5
        Me.btnResumeDownload.Text = "&Resume Download"
        Me.btnResumeDownload.UseVisualStyleBackColor = True
        '
        'btnStopDownload
        '
        Me.btnStopDownload.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnStopDownload.Location = New System.Drawing.Point(226, 23)
        Me.btnStopDownload.Name = "btnStopDownload"
        Me.btnStopDownload.Size = New System.Drawing.Size(200, 23)
        Me.btnStopDownload.TabIndex = 4
        Me.btnStopDownload.Text = "&Stop Download"
        Me.btnStopDownload.UseVisualStyleBackColor = True
        '
        'btnDownload
        '
        Me.btnDownload.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnDownload.Location = New System.Drawing.Point(13, 23)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(200, 23)
        Me.btnDownload.TabIndex = 3
        Me.btnDownload.Text = "&Download"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'DownloadX
        '
        Me.DownloadX.Location = New System.Drawing.Point(12, 12)
        Me.DownloadX.Name = "DownloadX"
        Me.DownloadX.OcxState = CType(resources.GetObject("DownloadX.OcxState"), System.Windows.Forms.AxHost.State)
        Me.DownloadX.Size = New System.Drawing.Size(950, 230)
        Me.DownloadX.TabIndex = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(974, 684)
        Me.Controls.Add(Me.DownloadX)
        Me.Controls.Add(Me.grbProxySettings)
        Me.Controls.Add(Me.grbFilesToDownload)
        Me.Controls.Add(Me.grbColumnsAndProgressBar)
        Me.Controls.Add(Me.grbDownload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DownloadX ActiveX Download Control Demo"
        Me.grbProxySettings.ResumeLayout(False)
        Me.grbProxySettings.PerformLayout()
        Me.grbFilesToDownload.ResumeLayout(False)
        Me.grbFilesToDownload.PerformLayout()
        Me.grbColumnsAndProgressBar.ResumeLayout(False)
        Me.grbColumnsAndProgressBar.PerformLayout()
        Me.grbDownload.ResumeLayout(False)
        CType(Me.DownloadX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents grbProxySettings As System.Windows.Forms.GroupBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents cmbProxyMethod As System.Windows.Forms.ComboBox
    Private WithEvents lblProxyMethod As System.Windows.Forms.Label
    Private WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Private WithEvents lblProxyPort As System.Windows.Forms.Label
    Private WithEvents txtProxyHost As System.Windows.Forms.TextBox
    Private WithEvents lblProxyHost As System.Windows.Forms.Label
    Private WithEvents cmbProxyProtocol As System.Windows.Forms.ComboBox
    Private WithEvents btnSetProxy As System.Windows.Forms.Button
    Private WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Private WithEvents lblProxyPassword As System.Windows.Forms.Label
    Private WithEvents txtProxyUserName As System.Windows.Forms.TextBox
    Private WithEvents lblProxyUserName As System.Windows.Forms.Label
    Private WithEvents lblProxyProtocol As System.Windows.Forms.Label
    Private WithEvents grbFilesToDownload As System.Windows.Forms.GroupBox
    Private WithEvents txtDisplayFileName As System.Windows.Forms.TextBox
    Private WithEvents lblDisplayFileName As System.Windows.Forms.Label
    Private WithEvents btnClearFiles As System.Windows.Forms.Button
    Private WithEvents btnAddFile As System.Windows.Forms.Button
    Private WithEvents txtFilePassword As System.Windows.Forms.TextBox
    Private WithEvents lblFilePassword As System.Windows.Forms.Label
    Private WithEvents txtFileUserName As System.Windows.Forms.TextBox
    Private WithEvents lblFileUserName As System.Windows.Forms.Label
    Private WithEvents txtFileURL As System.Windows.Forms.TextBox
    Private WithEvents lblFileURL As System.Windows.Forms.Label
    Private WithEvents grbColumnsAndProgressBar As System.Windows.Forms.GroupBox
    Private WithEvents chbShowProgressBar As System.Windows.Forms.CheckBox
    Private WithEvents btnColumnDown As System.Windows.Forms.Button
    Private WithEvents btnColumnUp As System.Windows.Forms.Button
    Private WithEvents btnColumnSet As System.Windows.Forms.Button
    Private WithEvents btnColumnRemove As System.Windows.Forms.Button
    Private WithEvents lbCurrentColumns As System.Windows.Forms.ListBox
    Private WithEvents lbAvailableColumns As System.Windows.Forms.ListBox
    Private WithEvents lblCurrentColumns As System.Windows.Forms.Label
    Private WithEvents lblAvailableColumns As System.Windows.Forms.Label
    Private WithEvents grbDownload As System.Windows.Forms.GroupBox
    Private WithEvents btnResumeDownload As System.Windows.Forms.Button
    Private WithEvents btnStopDownload As System.Windows.Forms.Button
    Private WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents DownloadX As AxDownloadXProLib.AxDownloadX
End Class
