/*
 * The dialog checks the entered URL against the URL of each listed row, read back from the
 * control. If it is new, it calls AddFile. On success it keeps the new id and sets DialogResult,
 * which closes the modal dialog. After that the caller reads FileId, FileUrl and DisplayFileName.
 * A duplicate or a refused file shows a warning, and the dialog stays open.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace DownloadXDemo
{
    /// <summary>
    /// The Add File dialog: adds a URL with its display name and credentials to the control.
    /// It closes with OK once the control took the file; FileId is then the control's id.
    /// </summary>
    public class FormFile : Form
    {
        private System.Windows.Forms.Label lblFileURL;
        private System.Windows.Forms.TextBox txtFileURL;
        private System.Windows.Forms.Label lblDisplayFileName;
        private System.Windows.Forms.TextBox txtDisplayFileName;
        private System.Windows.Forms.Label lblFileUserName;
        private System.Windows.Forms.TextBox txtFileUserName;
        private System.Windows.Forms.Label lblFilePassword;
        private System.Windows.Forms.TextBox txtFilePassword;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;

        /// <summary>
        /// The caller's rows, only read here for the duplicate check.
        /// </summary>
        private readonly List<DownloadListItem> _list;
        private readonly AxDownloadXProLib.AxDownloadX _control;

        public FormFile(List<DownloadListItem> list, AxDownloadXProLib.AxDownloadX control)
        {
            this.InitializeComponent();
            _list = list;
            _control = control;
            FileId = -1;
        }

        /// <summary>
        /// The control's id of the added file; -1 unless a file was added.
        /// </summary>
        public int FileId { get; private set; }

        public string FileUrl
        {
            get { return txtFileURL.Text; }
        }

        public string DisplayFileName
        {
            get { return txtDisplayFileName.Text; }
        }

        private void InitializeComponent()
        {
            this.lblFileURL = new System.Windows.Forms.Label();
            this.txtFileURL = new System.Windows.Forms.TextBox();
            this.lblDisplayFileName = new System.Windows.Forms.Label();
            this.txtDisplayFileName = new System.Windows.Forms.TextBox();
            this.lblFileUserName = new System.Windows.Forms.Label();
            this.txtFileUserName = new System.Windows.Forms.TextBox();
            this.lblFilePassword = new System.Windows.Forms.Label();
            this.txtFilePassword = new System.Windows.Forms.TextBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblFileURL
            // 
            this.lblFileURL.AutoSize = true;
            this.lblFileURL.Location = new System.Drawing.Point(12, 12);
            this.lblFileURL.Name = "lblFileURL";
            this.lblFileURL.Text = "File URL:";
            // 
            // txtFileURL
            // 
            this.txtFileURL.Location = new System.Drawing.Point(12, 28);
            this.txtFileURL.Name = "txtFileURL";
            this.txtFileURL.Size = new System.Drawing.Size(376, 21);
            this.txtFileURL.TabIndex = 0;
            // 
            // lblDisplayFileName
            // 
            this.lblDisplayFileName.AutoSize = true;
            this.lblDisplayFileName.Location = new System.Drawing.Point(12, 56);
            this.lblDisplayFileName.Name = "lblDisplayFileName";
            this.lblDisplayFileName.Text = "Display file name:";
            // 
            // txtDisplayFileName
            // 
            this.txtDisplayFileName.Location = new System.Drawing.Point(12, 72);
            this.txtDisplayFileName.Name = "txtDisplayFileName";
            this.txtDisplayFileName.Size = new System.Drawing.Size(376, 21);
            this.txtDisplayFileName.TabIndex = 1;
            // 
            // lblFileUserName
            // 
            this.lblFileUserName.AutoSize = true;
            this.lblFileUserName.Location = new System.Drawing.Point(12, 100);
            this.lblFileUserName.Name = "lblFileUserName";
            this.lblFileUserName.Text = "User name (optional):";
            // 
            // txtFileUserName
            // 
            this.txtFileUserName.Location = new System.Drawing.Point(12, 116);
            this.txtFileUserName.Name = "txtFileUserName";
            this.txtFileUserName.Size = new System.Drawing.Size(180, 21);
            this.txtFileUserName.TabIndex = 2;
            // 
            // lblFilePassword
            // 
            this.lblFilePassword.AutoSize = true;
            this.lblFilePassword.Location = new System.Drawing.Point(208, 100);
            this.lblFilePassword.Name = "lblFilePassword";
            this.lblFilePassword.Text = "Password (optional):";
            // 
            // txtFilePassword
            // 
            this.txtFilePassword.Location = new System.Drawing.Point(208, 116);
            this.txtFilePassword.Name = "txtFilePassword";
            this.txtFilePassword.Size = new System.Drawing.Size(180, 21);
            this.txtFilePassword.TabIndex = 3;
            this.txtFilePassword.UseSystemPasswordChar = true;
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(232, 152);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 4;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(313, 152);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 5;
            this.btnCancel.Text = "Cancel";
            // 
            // FormFile
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(400, 187);
            this.Controls.Add(this.lblFileURL);
            this.Controls.Add(this.txtFileURL);
            this.Controls.Add(this.lblDisplayFileName);
            this.Controls.Add(this.txtDisplayFileName);
            this.Controls.Add(this.lblFileUserName);
            this.Controls.Add(this.txtFileUserName);
            this.Controls.Add(this.lblFilePassword);
            this.Controls.Add(this.txtFilePassword);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormFile";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add File";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // A URL already in the list is refused, compared as the control stores it (trimmed);
            // the dialog stays open for another one.
            foreach (DownloadListItem item in _list)
            {
                // One GetFileInfo call per row; the comparison is exact and case-sensitive,
                // against the trimmed input.
                if (_control.GetFileInfo(item.FileId, (short)FileProperty.URL) == txtFileURL.Text.Trim())
                {
                    MessageBox.Show(this, "The file is already in the list.", "DXDC", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
            }

            // "-1" lets the control find the size; one segment, no referer, options 0.
            int fileId = _control.AddFile(txtFileURL.Text, "-1", txtDisplayFileName.Text, "", 1, "", txtFileUserName.Text, txtFilePassword.Text, 0);
            // -1 means the control refused the file; its own error text is shown and FileId stays
            // -1.
            if (fileId == -1)
            {
                MessageBox.Show(this, _control.GetLastErrorDesc(), "DXDC", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            FileId = fileId;
            // Setting DialogResult closes the modal dialog, so this runs only after a successful
            // add.
            this.DialogResult = DialogResult.OK;
        }
    }
}
