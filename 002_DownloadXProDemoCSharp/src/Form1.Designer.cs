namespace DownloadXProDemo_CSharp
{
    partial class Form1
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.grbDownload = new System.Windows.Forms.GroupBox();
            this.btnResumeDownload = new System.Windows.Forms.Button();
            this.btnStopDownload = new System.Windows.Forms.Button();
            this.btnDownload = new System.Windows.Forms.Button();
            this.grbColumnsAndProgressBar = new System.Windows.Forms.GroupBox();
            this.chbShowProgressBar = new System.Windows.Forms.CheckBox();
            this.btnColumnDown = new System.Windows.Forms.Button();
            this.btnColumnUp = new System.Windows.Forms.Button();
            this.btnColumnSet = new System.Windows.Forms.Button();
            this.btnColumnRemove = new System.Windows.Forms.Button();
            this.lbCurrentColumns = new System.Windows.Forms.ListBox();
            this.lbAvailableColumns = new System.Windows.Forms.ListBox();
            this.lblCurrentColumns = new System.Windows.Forms.Label();
            this.lblAvailableColumns = new System.Windows.Forms.Label();
            this.grbFilesToDownload = new System.Windows.Forms.GroupBox();
            this.txtDisplayFileName = new System.Windows.Forms.TextBox();
            this.lblDisplayFileName = new System.Windows.Forms.Label();
            this.btnClearFiles = new System.Windows.Forms.Button();
            this.btnAddFile = new System.Windows.Forms.Button();
            this.txtFilePassword = new System.Windows.Forms.TextBox();
            this.lblFilePassword = new System.Windows.Forms.Label();
            this.txtFileUserName = new System.Windows.Forms.TextBox();
            this.lblFileUserName = new System.Windows.Forms.Label();
            this.txtFileURL = new System.Windows.Forms.TextBox();
            this.lblFileURL = new System.Windows.Forms.Label();
            this.grbProxySettings = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cmbProxyMethod = new System.Windows.Forms.ComboBox();
            this.lblProxyMethod = new System.Windows.Forms.Label();
            this.txtProxyPort = new System.Windows.Forms.TextBox();
            this.lblProxyPort = new System.Windows.Forms.Label();
            this.txtProxyHost = new System.Windows.Forms.TextBox();
            this.lblProxyHost = new System.Windows.Forms.Label();
            this.cmbProxyProtocol = new System.Windows.Forms.ComboBox();
            this.btnSetProxy = new System.Windows.Forms.Button();
            this.txtProxyPassword = new System.Windows.Forms.TextBox();
            this.lblProxyPassword = new System.Windows.Forms.Label();
            this.txtProxyUserName = new System.Windows.Forms.TextBox();
            this.lblProxyUserName = new System.Windows.Forms.Label();
            this.lblProxyProtocol = new System.Windows.Forms.Label();
            this.DownloadX = new AxDownloadXProLib.AxDownloadX();
            this.grbDownload.SuspendLayout();
            this.grbColumnsAndProgressBar.SuspendLayout();
            this.grbFilesToDownload.SuspendLayout();
            this.grbProxySettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DownloadX)).BeginInit();
            this.SuspendLayout();
            // 
            // grbDownload
            // 
            this.grbDownload.Controls.Add(this.btnResumeDownload);
            this.grbDownload.Controls.Add(this.btnStopDownload);
            this.grbDownload.Controls.Add(this.btnDownload);
            this.grbDownload.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grbDownload.Location = new System.Drawing.Point(12, 611);
            this.grbDownload.Name = "grbDownload";
            this.grbDownload.Size = new System.Drawing.Size(950, 59);
            this.grbDownload.TabIndex = 4;
            this.grbDownload.TabStop = false;
            this.grbDownload.Text = "Download";
            // 
            // btnResumeDownload
            // 
            this.btnResumeDownload.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnResumeDownload.Location = new System.Drawing.Point(439, 23);
            this.btnResumeDownload.Name = "btnResumeDownload";
            this.btnResumeDownload.Size = new System.Drawing.Size(200, 23);
            this.btnResumeDownload.TabIndex = 5;
            this.btnResumeDownload.Text = "&Resume Download";
            this.btnResumeDownload.UseVisualStyleBackColor = true;
            this.btnResumeDownload.Click += new System.EventHandler(this.btnResumeDownload_Click);
            // 
            // btnStopDownload
            // 
            this.btnStopDownload.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnStopDownload.Location = new System.Drawing.Point(226, 23);
            this.btnStopDownload.Name = "btnStopDownload";
            this.btnStopDownload.Size = new System.Drawing.Size(200, 23);
            this.btnStopDownload.TabIndex = 4;
            this.btnStopDownload.Text = "&Stop Download";
            this.btnStopDownload.UseVisualStyleBackColor = true;
            this.btnStopDownload.Click += new System.EventHandler(this.btnStopDownload_Click);
            // 
            // btnDownload
            // 
            this.btnDownload.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDownload.Location = new System.Drawing.Point(13, 23);
            this.btnDownload.Name = "btnDownload";
            this.btnDownload.Size = new System.Drawing.Size(200, 23);
            this.btnDownload.TabIndex = 3;
            this.btnDownload.Text = "&Download";
            this.btnDownload.UseVisualStyleBackColor = true;
            this.btnDownload.Click += new System.EventHandler(this.btnDownload_Click);
            // 
            // grbColumnsAndProgressBar
            // 
            this.grbColumnsAndProgressBar.Controls.Add(this.chbShowProgressBar);
            this.grbColumnsAndProgressBar.Controls.Add(this.btnColumnDown);
            this.grbColumnsAndProgressBar.Controls.Add(this.btnColumnUp);
            this.grbColumnsAndProgressBar.Controls.Add(this.btnColumnSet);
            this.grbColumnsAndProgressBar.Controls.Add(this.btnColumnRemove);
            this.grbColumnsAndProgressBar.Controls.Add(this.lbCurrentColumns);
            this.grbColumnsAndProgressBar.Controls.Add(this.lbAvailableColumns);
            this.grbColumnsAndProgressBar.Controls.Add(this.lblCurrentColumns);
            this.grbColumnsAndProgressBar.Controls.Add(this.lblAvailableColumns);
            this.grbColumnsAndProgressBar.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grbColumnsAndProgressBar.Location = new System.Drawing.Point(12, 254);
            this.grbColumnsAndProgressBar.Name = "grbColumnsAndProgressBar";
            this.grbColumnsAndProgressBar.Size = new System.Drawing.Size(950, 119);
            this.grbColumnsAndProgressBar.TabIndex = 1;
            this.grbColumnsAndProgressBar.TabStop = false;
            this.grbColumnsAndProgressBar.Text = "Columns and progress bar";
            // 
            // chbShowProgressBar
            // 
            this.chbShowProgressBar.AutoSize = true;
            this.chbShowProgressBar.Checked = true;
            this.chbShowProgressBar.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chbShowProgressBar.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chbShowProgressBar.Location = new System.Drawing.Point(670, 38);
            this.chbShowProgressBar.Name = "chbShowProgressBar";
            this.chbShowProgressBar.Size = new System.Drawing.Size(116, 17);
            this.chbShowProgressBar.TabIndex = 8;
            this.chbShowProgressBar.Text = "S&how progress bar";
            this.chbShowProgressBar.UseVisualStyleBackColor = true;
            this.chbShowProgressBar.Click += new System.EventHandler(this.chbShowProgressBar_Click);
            // 
            // btnColumnDown
            // 
            this.btnColumnDown.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnColumnDown.Location = new System.Drawing.Point(512, 65);
            this.btnColumnDown.Name = "btnColumnDown";
            this.btnColumnDown.Size = new System.Drawing.Size(80, 23);
            this.btnColumnDown.TabIndex = 7;
            this.btnColumnDown.Text = "D&own";
            this.btnColumnDown.UseVisualStyleBackColor = true;
            this.btnColumnDown.Click += new System.EventHandler(this.btnColumnDown_Click);
            // 
            // btnColumnUp
            // 
            this.btnColumnUp.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnColumnUp.Location = new System.Drawing.Point(512, 36);
            this.btnColumnUp.Name = "btnColumnUp";
            this.btnColumnUp.Size = new System.Drawing.Size(80, 23);
            this.btnColumnUp.TabIndex = 6;
            this.btnColumnUp.Text = "&Up";
            this.btnColumnUp.UseVisualStyleBackColor = true;
            this.btnColumnUp.Click += new System.EventHandler(this.btnColumnUp_Click);
            // 
            // btnColumnSet
            // 
            this.btnColumnSet.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnColumnSet.Location = new System.Drawing.Point(227, 44);
            this.btnColumnSet.Name = "btnColumnSet";
            this.btnColumnSet.Size = new System.Drawing.Size(57, 23);
            this.btnColumnSet.TabIndex = 2;
            this.btnColumnSet.Text = "&>>";
            this.btnColumnSet.UseVisualStyleBackColor = true;
            this.btnColumnSet.Click += new System.EventHandler(this.btnColumnSet_Click);
            // 
            // btnColumnRemove
            // 
            this.btnColumnRemove.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnColumnRemove.Location = new System.Drawing.Point(227, 73);
            this.btnColumnRemove.Name = "btnColumnRemove";
            this.btnColumnRemove.Size = new System.Drawing.Size(57, 23);
            this.btnColumnRemove.TabIndex = 3;
            this.btnColumnRemove.Text = "&<<";
            this.btnColumnRemove.UseVisualStyleBackColor = true;
            this.btnColumnRemove.Click += new System.EventHandler(this.btnColumnRemove_Click);
            // 
            // lbCurrentColumns
            // 
            this.lbCurrentColumns.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbCurrentColumns.FormattingEnabled = true;
            this.lbCurrentColumns.Location = new System.Drawing.Point(298, 36);
            this.lbCurrentColumns.Name = "lbCurrentColumns";
            this.lbCurrentColumns.Size = new System.Drawing.Size(200, 69);
            this.lbCurrentColumns.TabIndex = 5;
            // 
            // lbAvailableColumns
            // 
            this.lbAvailableColumns.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbAvailableColumns.FormattingEnabled = true;
            this.lbAvailableColumns.Location = new System.Drawing.Point(13, 36);
            this.lbAvailableColumns.Name = "lbAvailableColumns";
            this.lbAvailableColumns.Size = new System.Drawing.Size(200, 69);
            this.lbAvailableColumns.TabIndex = 1;
            // 
            // lblCurrentColumns
            // 
            this.lblCurrentColumns.AutoSize = true;
            this.lblCurrentColumns.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCurrentColumns.Location = new System.Drawing.Point(297, 20);
            this.lblCurrentColumns.Name = "lblCurrentColumns";
            this.lblCurrentColumns.Size = new System.Drawing.Size(89, 13);
            this.lblCurrentColumns.TabIndex = 4;
            this.lblCurrentColumns.Text = "Current columns:";
            // 
            // lblAvailableColumns
            // 
            this.lblAvailableColumns.AutoSize = true;
            this.lblAvailableColumns.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAvailableColumns.Location = new System.Drawing.Point(12, 20);
            this.lblAvailableColumns.Name = "lblAvailableColumns";
            this.lblAvailableColumns.Size = new System.Drawing.Size(95, 13);
            this.lblAvailableColumns.TabIndex = 0;
            this.lblAvailableColumns.Text = "Available columns:";
            // 
            // grbFilesToDownload
            // 
            this.grbFilesToDownload.Controls.Add(this.txtDisplayFileName);
            this.grbFilesToDownload.Controls.Add(this.lblDisplayFileName);
            this.grbFilesToDownload.Controls.Add(this.btnClearFiles);
            this.grbFilesToDownload.Controls.Add(this.btnAddFile);
            this.grbFilesToDownload.Controls.Add(this.txtFilePassword);
            this.grbFilesToDownload.Controls.Add(this.lblFilePassword);
            this.grbFilesToDownload.Controls.Add(this.txtFileUserName);
            this.grbFilesToDownload.Controls.Add(this.lblFileUserName);
            this.grbFilesToDownload.Controls.Add(this.txtFileURL);
            this.grbFilesToDownload.Controls.Add(this.lblFileURL);
            this.grbFilesToDownload.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grbFilesToDownload.Location = new System.Drawing.Point(12, 385);
            this.grbFilesToDownload.Name = "grbFilesToDownload";
            this.grbFilesToDownload.Size = new System.Drawing.Size(950, 85);
            this.grbFilesToDownload.TabIndex = 2;
            this.grbFilesToDownload.TabStop = false;
            this.grbFilesToDownload.Text = "Files to download";
            // 
            // txtDisplayFileName
            // 
            this.txtDisplayFileName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtDisplayFileName.Location = new System.Drawing.Point(334, 36);
            this.txtDisplayFileName.Name = "txtDisplayFileName";
            this.txtDisplayFileName.Size = new System.Drawing.Size(150, 21);
            this.txtDisplayFileName.TabIndex = 3;
            // 
            // lblDisplayFileName
            // 
            this.lblDisplayFileName.AutoSize = true;
            this.lblDisplayFileName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDisplayFileName.Location = new System.Drawing.Point(333, 20);
            this.lblDisplayFileName.Name = "lblDisplayFileName";
            this.lblDisplayFileName.Size = new System.Drawing.Size(91, 13);
            this.lblDisplayFileName.TabIndex = 2;
            this.lblDisplayFileName.Text = "Display file name:";
            // 
            // btnClearFiles
            // 
            this.btnClearFiles.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClearFiles.Location = new System.Drawing.Point(818, 49);
            this.btnClearFiles.Name = "btnClearFiles";
            this.btnClearFiles.Size = new System.Drawing.Size(100, 23);
            this.btnClearFiles.TabIndex = 9;
            this.btnClearFiles.Text = "&Clear";
            this.btnClearFiles.UseVisualStyleBackColor = true;
            this.btnClearFiles.Click += new System.EventHandler(this.btnClearFiles_Click);
            // 
            // btnAddFile
            // 
            this.btnAddFile.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnAddFile.Location = new System.Drawing.Point(818, 20);
            this.btnAddFile.Name = "btnAddFile";
            this.btnAddFile.Size = new System.Drawing.Size(100, 23);
            this.btnAddFile.TabIndex = 8;
            this.btnAddFile.Text = "&Add File";
            this.btnAddFile.UseVisualStyleBackColor = true;
            this.btnAddFile.Click += new System.EventHandler(this.btnAddFile_Click);
            // 
            // txtFilePassword
            // 
            this.txtFilePassword.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtFilePassword.Location = new System.Drawing.Point(654, 36);
            this.txtFilePassword.Name = "txtFilePassword";
            this.txtFilePassword.Size = new System.Drawing.Size(150, 21);
            this.txtFilePassword.TabIndex = 7;
            this.txtFilePassword.UseSystemPasswordChar = true;
            // 
            // lblFilePassword
            // 
            this.lblFilePassword.AutoSize = true;
            this.lblFilePassword.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFilePassword.Location = new System.Drawing.Point(653, 20);
            this.lblFilePassword.Name = "lblFilePassword";
            this.lblFilePassword.Size = new System.Drawing.Size(106, 13);
            this.lblFilePassword.TabIndex = 6;
            this.lblFilePassword.Text = "Password (optional):";
            // 
            // txtFileUserName
            // 
            this.txtFileUserName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtFileUserName.Location = new System.Drawing.Point(494, 36);
            this.txtFileUserName.Name = "txtFileUserName";
            this.txtFileUserName.Size = new System.Drawing.Size(150, 21);
            this.txtFileUserName.TabIndex = 5;
            // 
            // lblFileUserName
            // 
            this.lblFileUserName.AutoSize = true;
            this.lblFileUserName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFileUserName.Location = new System.Drawing.Point(493, 20);
            this.lblFileUserName.Name = "lblFileUserName";
            this.lblFileUserName.Size = new System.Drawing.Size(111, 13);
            this.lblFileUserName.TabIndex = 4;
            this.lblFileUserName.Text = "User name (optional):";
            // 
            // txtFileURL
            // 
            this.txtFileURL.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtFileURL.Location = new System.Drawing.Point(13, 36);
            this.txtFileURL.Name = "txtFileURL";
            this.txtFileURL.Size = new System.Drawing.Size(312, 21);
            this.txtFileURL.TabIndex = 1;
            // 
            // lblFileURL
            // 
            this.lblFileURL.AutoSize = true;
            this.lblFileURL.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFileURL.Location = new System.Drawing.Point(12, 20);
            this.lblFileURL.Name = "lblFileURL";
            this.lblFileURL.Size = new System.Drawing.Size(49, 13);
            this.lblFileURL.TabIndex = 0;
            this.lblFileURL.Text = "File URL:";
            // 
            // grbProxySettings
            // 
            this.grbProxySettings.Controls.Add(this.label1);
            this.grbProxySettings.Controls.Add(this.cmbProxyMethod);
            this.grbProxySettings.Controls.Add(this.lblProxyMethod);
            this.grbProxySettings.Controls.Add(this.txtProxyPort);
            this.grbProxySettings.Controls.Add(this.lblProxyPort);
            this.grbProxySettings.Controls.Add(this.txtProxyHost);
            this.grbProxySettings.Controls.Add(this.lblProxyHost);
            this.grbProxySettings.Controls.Add(this.cmbProxyProtocol);
            this.grbProxySettings.Controls.Add(this.btnSetProxy);
            this.grbProxySettings.Controls.Add(this.txtProxyPassword);
            this.grbProxySettings.Controls.Add(this.lblProxyPassword);
            this.grbProxySettings.Controls.Add(this.txtProxyUserName);
            this.grbProxySettings.Controls.Add(this.lblProxyUserName);
            this.grbProxySettings.Controls.Add(this.lblProxyProtocol);
            this.grbProxySettings.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grbProxySettings.Location = new System.Drawing.Point(12, 482);
            this.grbProxySettings.Name = "grbProxySettings";
            this.grbProxySettings.Size = new System.Drawing.Size(950, 117);
            this.grbProxySettings.TabIndex = 3;
            this.grbProxySettings.TabStop = false;
            this.grbProxySettings.Text = "Proxy settings";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(172, 63);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(523, 13);
            this.label1.TabIndex = 10;
            this.label1.Text = "* The default proxy settings in DownloadX are taken from the proxy settings in Mic" +
                "rosoft Internet Explorer.";
            // 
            // cmbProxyMethod
            // 
            this.cmbProxyMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbProxyMethod.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbProxyMethod.FormattingEnabled = true;
            this.cmbProxyMethod.ItemHeight = 13;
            this.cmbProxyMethod.Location = new System.Drawing.Point(13, 82);
            this.cmbProxyMethod.MaxDropDownItems = 4;
            this.cmbProxyMethod.Name = "cmbProxyMethod";
            this.cmbProxyMethod.Size = new System.Drawing.Size(311, 21);
            this.cmbProxyMethod.TabIndex = 12;
            // 
            // lblProxyMethod
            // 
            this.lblProxyMethod.AutoSize = true;
            this.lblProxyMethod.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProxyMethod.Location = new System.Drawing.Point(12, 66);
            this.lblProxyMethod.Name = "lblProxyMethod";
            this.lblProxyMethod.Size = new System.Drawing.Size(47, 13);
            this.lblProxyMethod.TabIndex = 11;
            this.lblProxyMethod.Text = "Method:";
            // 
            // txtProxyPort
            // 
            this.txtProxyPort.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtProxyPort.Location = new System.Drawing.Point(333, 36);
            this.txtProxyPort.Name = "txtProxyPort";
            this.txtProxyPort.Size = new System.Drawing.Size(150, 21);
            this.txtProxyPort.TabIndex = 5;
            // 
            // lblProxyPort
            // 
            this.lblProxyPort.AutoSize = true;
            this.lblProxyPort.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProxyPort.Location = new System.Drawing.Point(332, 20);
            this.lblProxyPort.Name = "lblProxyPort";
            this.lblProxyPort.Size = new System.Drawing.Size(80, 13);
            this.lblProxyPort.TabIndex = 4;
            this.lblProxyPort.Text = "Port (optional):";
            // 
            // txtProxyHost
            // 
            this.txtProxyHost.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtProxyHost.Location = new System.Drawing.Point(173, 36);
            this.txtProxyHost.Name = "txtProxyHost";
            this.txtProxyHost.Size = new System.Drawing.Size(150, 21);
            this.txtProxyHost.TabIndex = 3;
            // 
            // lblProxyHost
            // 
            this.lblProxyHost.AutoSize = true;
            this.lblProxyHost.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProxyHost.Location = new System.Drawing.Point(172, 20);
            this.lblProxyHost.Name = "lblProxyHost";
            this.lblProxyHost.Size = new System.Drawing.Size(33, 13);
            this.lblProxyHost.TabIndex = 2;
            this.lblProxyHost.Text = "Host:";
            // 
            // cmbProxyProtocol
            // 
            this.cmbProxyProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbProxyProtocol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbProxyProtocol.FormattingEnabled = true;
            this.cmbProxyProtocol.ItemHeight = 13;
            this.cmbProxyProtocol.Location = new System.Drawing.Point(13, 36);
            this.cmbProxyProtocol.MaxDropDownItems = 4;
            this.cmbProxyProtocol.Name = "cmbProxyProtocol";
            this.cmbProxyProtocol.Size = new System.Drawing.Size(150, 21);
            this.cmbProxyProtocol.TabIndex = 1;
            this.cmbProxyProtocol.SelectedIndexChanged += new System.EventHandler(this.cmbProxyProtocol_SelectedIndexChanged);
            // 
            // btnSetProxy
            // 
            this.btnSetProxy.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSetProxy.Location = new System.Drawing.Point(338, 81);
            this.btnSetProxy.Name = "btnSetProxy";
            this.btnSetProxy.Size = new System.Drawing.Size(100, 23);
            this.btnSetProxy.TabIndex = 13;
            this.btnSetProxy.Text = "Set &Proxy";
            this.btnSetProxy.UseVisualStyleBackColor = true;
            this.btnSetProxy.Click += new System.EventHandler(this.btnSetProxy_Click);
            // 
            // txtProxyPassword
            // 
            this.txtProxyPassword.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtProxyPassword.Location = new System.Drawing.Point(653, 36);
            this.txtProxyPassword.Name = "txtProxyPassword";
            this.txtProxyPassword.Size = new System.Drawing.Size(150, 21);
            this.txtProxyPassword.TabIndex = 9;
            this.txtProxyPassword.UseSystemPasswordChar = true;
            // 
            // lblProxyPassword
            // 
            this.lblProxyPassword.AutoSize = true;
            this.lblProxyPassword.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProxyPassword.Location = new System.Drawing.Point(652, 20);
            this.lblProxyPassword.Name = "lblProxyPassword";
            this.lblProxyPassword.Size = new System.Drawing.Size(106, 13);
            this.lblProxyPassword.TabIndex = 8;
            this.lblProxyPassword.Text = "Password (optional):";
            // 
            // txtProxyUserName
            // 
            this.txtProxyUserName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtProxyUserName.Location = new System.Drawing.Point(493, 36);
            this.txtProxyUserName.Name = "txtProxyUserName";
            this.txtProxyUserName.Size = new System.Drawing.Size(150, 21);
            this.txtProxyUserName.TabIndex = 7;
            // 
            // lblProxyUserName
            // 
            this.lblProxyUserName.AutoSize = true;
            this.lblProxyUserName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProxyUserName.Location = new System.Drawing.Point(492, 20);
            this.lblProxyUserName.Name = "lblProxyUserName";
            this.lblProxyUserName.Size = new System.Drawing.Size(111, 13);
            this.lblProxyUserName.TabIndex = 6;
            this.lblProxyUserName.Text = "User name (optional):";
            // 
            // lblProxyProtocol
            // 
            this.lblProxyProtocol.AutoSize = true;
            this.lblProxyProtocol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProxyProtocol.Location = new System.Drawing.Point(12, 20);
            this.lblProxyProtocol.Name = "lblProxyProtocol";
            this.lblProxyProtocol.Size = new System.Drawing.Size(50, 13);
            this.lblProxyProtocol.TabIndex = 0;
            this.lblProxyProtocol.Text = "Protocol:";
            // 
            // DownloadX
            // 
            this.DownloadX.Location = new System.Drawing.Point(12, 12);
            this.DownloadX.Name = "DownloadX";
            this.DownloadX.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("DownloadX.OcxState")));
            this.DownloadX.Size = new System.Drawing.Size(950, 230);
            this.DownloadX.TabIndex = 5;
            this.DownloadX.OnFileDownloadComplete += new AxDownloadXProLib._IDownloadXEvents_OnFileDownloadCompleteEventHandler(this.DownloadX_OnFileDownloadComplete);
            this.DownloadX.OnDownloadComplete += new AxDownloadXProLib._IDownloadXEvents_OnDownloadCompleteEventHandler(this.DownloadX_OnDownloadComplete);
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(974, 683);
            this.Controls.Add(this.DownloadX);
            this.Controls.Add(this.grbProxySettings);
            this.Controls.Add(this.grbFilesToDownload);
            this.Controls.Add(this.grbColumnsAndProgressBar);
            this.Controls.Add(this.grbDownload);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "DownloadX ActiveX Download Control Demo";
            this.grbDownload.ResumeLayout(false);
            this.grbColumnsAndProgressBar.ResumeLayout(false);
            this.grbColumnsAndProgressBar.PerformLayout();
            this.grbFilesToDownload.ResumeLayout(false);
            this.grbFilesToDownload.PerformLayout();
            this.grbProxySettings.ResumeLayout(false);
            this.grbProxySettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DownloadX)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grbDownload;
        private System.Windows.Forms.Button btnResumeDownload;
        private System.Windows.Forms.Button btnStopDownload;
        private System.Windows.Forms.Button btnDownload;
        private System.Windows.Forms.GroupBox grbColumnsAndProgressBar;
        private System.Windows.Forms.CheckBox chbShowProgressBar;
        private System.Windows.Forms.Button btnColumnDown;
        private System.Windows.Forms.Button btnColumnUp;
        private System.Windows.Forms.Button btnColumnSet;
        private System.Windows.Forms.Button btnColumnRemove;
        private System.Windows.Forms.ListBox lbCurrentColumns;
        private System.Windows.Forms.ListBox lbAvailableColumns;
        private System.Windows.Forms.Label lblCurrentColumns;
        private System.Windows.Forms.Label lblAvailableColumns;
        private System.Windows.Forms.GroupBox grbFilesToDownload;
        private System.Windows.Forms.TextBox txtDisplayFileName;
        private System.Windows.Forms.Label lblDisplayFileName;
        private System.Windows.Forms.Button btnClearFiles;
        private System.Windows.Forms.Button btnAddFile;
        private System.Windows.Forms.TextBox txtFilePassword;
        private System.Windows.Forms.Label lblFilePassword;
        private System.Windows.Forms.TextBox txtFileUserName;
        private System.Windows.Forms.Label lblFileUserName;
        private System.Windows.Forms.TextBox txtFileURL;
        private System.Windows.Forms.Label lblFileURL;
        private System.Windows.Forms.GroupBox grbProxySettings;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cmbProxyMethod;
        private System.Windows.Forms.Label lblProxyMethod;
        private System.Windows.Forms.TextBox txtProxyPort;
        private System.Windows.Forms.Label lblProxyPort;
        private System.Windows.Forms.TextBox txtProxyHost;
        private System.Windows.Forms.Label lblProxyHost;
        private System.Windows.Forms.ComboBox cmbProxyProtocol;
        private System.Windows.Forms.Button btnSetProxy;
        private System.Windows.Forms.TextBox txtProxyPassword;
        private System.Windows.Forms.Label lblProxyPassword;
        private System.Windows.Forms.TextBox txtProxyUserName;
        private System.Windows.Forms.Label lblProxyUserName;
        private System.Windows.Forms.Label lblProxyProtocol;
        private AxDownloadXProLib.AxDownloadX DownloadX;
    }
}
