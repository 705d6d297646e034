/*
 * The dialog works on copies of the caller's settings, so Cancel leaves the caller's array
 * untouched. Switching protocol first saves the shown fields into the copy of the previous
 * protocol, then loads the chosen one. OK saves the last fields and puts the copies into the
 * caller's array. It then pushes every protocol to the control and closes only if each SetProxy
 * succeeded. ApplyProxySettings reads only the caller's array, so it can also be called on its own
 * to resend the stored settings.
 */
using System;
using System.Windows.Forms;

namespace DownloadXDemo
{
    /// <summary>
    /// The Proxy Settings dialog: host, port, credentials and method of each protocol's proxy.
    /// OK stores them in the settings array and sends them to the control.
    /// </summary>
    public class FormProxySettings : Form
    {
        // The list positions are the control's method codes (HTTPProxyMethods, FTPProxyMethods).
        private static readonly string[] HttpMethods = { "Standard", "HTTP CONNECT (tunneling)" };
        /// <summary>
        /// As with the HTTP list, a position here is the method code stored in
        /// ProxySettings.Method.
        /// </summary>
        private static readonly string[] FtpMethods = { "SITE host", "USER userName@host", "USER with login", "USER/PASS/ACCT", "OPEN host", "USER proxyUserName@host", "USER/USER", "USER userName@proxyUserName@host" };

        private System.Windows.Forms.Label lblProxyProtocol;
        private System.Windows.Forms.ComboBox cmbProxyProtocol;
        private System.Windows.Forms.Label lblProxyHost;
        private System.Windows.Forms.TextBox txtProxyHost;
        private System.Windows.Forms.Label lblProxyPort;
        private System.Windows.Forms.TextBox txtProxyPort;
        private System.Windows.Forms.Label lblProxyUserName;
        private System.Windows.Forms.TextBox txtProxyUserName;
        private System.Windows.Forms.Label lblProxyPassword;
        private System.Windows.Forms.TextBox txtProxyPassword;
        private System.Windows.Forms.Label lblProxyMethod;
        private System.Windows.Forms.ComboBox cmbProxyMethod;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;

        private readonly ProxySettings[] _settings;
        private readonly AxDownloadXProLib.AxDownloadX _control;
        /// <summary>
        /// The settings being edited, one per protocol, copied back to _settings on OK.
        /// </summary>
        private readonly ProxySettings[] _edited;
        /// <summary>
        /// -1 means no protocol is shown yet, so the first selection change stores nothing.
        /// </summary>
        private int _protocol = -1;

        /// <param name="settings">One entry per protocol, in the control's order: HTTP, HTTPS, FTP, FTPS.</param>
        public FormProxySettings(ProxySettings[] settings, AxDownloadXProLib.AxDownloadX control)
        {
            this.InitializeComponent();
            _settings = settings;
            _control = control;
            // New objects with the fields copied, so edits reach settings only through
            // btnOK_Click.
            _edited = new ProxySettings[settings.Length];
            for (int i = 0; i < settings.Length; i++)
                _edited[i] = new ProxySettings { Host = settings[i].Host, Port = settings[i].Port, UserName = settings[i].UserName, Password = settings[i].Password, Method = settings[i].Method };

            cmbProxyProtocol.Items.AddRange(new object[] { "HTTP", "HTTPS", "FTP", "Secure FTP/FTPS" });
            // This fires SelectedIndexChanged, which fills the fields; it must come after _edited
            // is built.
            cmbProxyProtocol.SelectedIndex = 0;
        }

        private void InitializeComponent()
        {
            this.lblProxyProtocol = new System.Windows.Forms.Label();
            this.cmbProxyProtocol = new System.Windows.Forms.ComboBox();
            this.lblProxyHost = new System.Windows.Forms.Label();
            this.txtProxyHost = new System.Windows.Forms.TextBox();
            this.lblProxyPort = new System.Windows.Forms.Label();
            this.txtProxyPort = new System.Windows.Forms.TextBox();
            this.lblProxyUserName = new System.Windows.Forms.Label();
            this.txtProxyUserName = new System.Windows.Forms.TextBox();
            this.lblProxyPassword = new System.Windows.Forms.Label();
            this.txtProxyPassword = new System.Windows.Forms.TextBox();
            this.lblProxyMethod = new System.Windows.Forms.Label();
            this.cmbProxyMethod = new System.Windows.Forms.ComboBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblProxyProtocol
            // 
            this.lblProxyProtocol.AutoSize = true;
            this.lblProxyProtocol.Location = new System.Drawing.Point(12, 15);
            this.lblProxyProtocol.Name = "lblProxyProtocol";
            this.lblProxyProtocol.Text = "Protocol:";
            // 
            // cmbProxyProtocol
            // 
            this.cmbProxyProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbProxyProtocol.Location = new System.Drawing.Point(100, 12);
            this.cmbProxyProtocol.Name = "cmbProxyProtocol";
            this.cmbProxyProtocol.Size = new System.Drawing.Size(150, 21);
            this.cmbProxyProtocol.TabIndex = 0;
            this.cmbProxyProtocol.SelectedIndexChanged += new System.EventHandler(this.cmbProxyProtocol_SelectedIndexChanged);
            // 
            // lblProxyHost
            // 
            this.lblProxyHost.AutoSize = true;
            this.lblProxyHost.Location = new System.Drawing.Point(12, 45);
            this.lblProxyHost.Name = "lblProxyHost";
            this.lblProxyHost.Text = "Host:";
            // 
            // txtProxyHost
            // 
            this.txtProxyHost.Location = new System.Drawing.Point(100, 42);
            this.txtProxyHost.Name = "txtProxyHost";
            this.txtProxyHost.Size = new System.Drawing.Size(150, 21);
            this.txtProxyHost.TabIndex = 1;
            // 
            // lblProxyPort
            // 
            this.lblProxyPort.AutoSize = true;
            this.lblProxyPort.Location = new System.Drawing.Point(260, 45);
            this.lblProxyPort.Name = "lblProxyPort";
            this.lblProxyPort.Text = "Port:";
            // 
            // txtProxyPort
            // 
            this.txtProxyPort.Location = new System.Drawing.Point(295, 42);
            this.txtProxyPort.Name = "txtProxyPort";
            this.txtProxyPort.Size = new System.Drawing.Size(60, 21);
            this.txtProxyPort.TabIndex = 2;
            // 
            // lblProxyUserName
            // 
            this.lblProxyUserName.AutoSize = true;
            this.lblProxyUserName.Location = new System.Drawing.Point(12, 75);
            this.lblProxyUserName.Name = "lblProxyUserName";
            this.lblProxyUserName.Text = "User name:";
            // 
            // txtProxyUserName
            // 
            this.txtProxyUserName.Location = new System.Drawing.Point(100, 72);
            this.txtProxyUserName.Name = "txtProxyUserName";
            this.txtProxyUserName.Size = new System.Drawing.Size(150, 21);
            this.txtProxyUserName.TabIndex = 3;
            // 
            // lblProxyPassword
            // 
            this.lblProxyPassword.AutoSize = true;
            this.lblProxyPassword.Location = new System.Drawing.Point(12, 105);
            this.lblProxyPassword.Name = "lblProxyPassword";
            this.lblProxyPassword.Text = "Password:";
            // 
            // txtProxyPassword
            // 
            this.txtProxyPassword.Location = new System.Drawing.Point(100, 102);
            this.txtProxyPassword.Name = "txtProxyPassword";
            this.txtProxyPassword.Size = new System.Drawing.Size(150, 21);
            this.txtProxyPassword.TabIndex = 4;
            this.txtProxyPassword.UseSystemPasswordChar = true;
            // 
            // lblProxyMethod
            // 
            this.lblProxyMethod.AutoSize = true;
            this.lblProxyMethod.Location = new System.Drawing.Point(12, 135);
            this.lblProxyMethod.Name = "lblProxyMethod";
            this.lblProxyMethod.Text = "Method:";
            // 
            // cmbProxyMethod
            // 
            this.cmbProxyMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbProxyMethod.Location = new System.Drawing.Point(100, 132);
            this.cmbProxyMethod.Name = "cmbProxyMethod";
            this.cmbProxyMethod.Size = new System.Drawing.Size(255, 21);
            this.cmbProxyMethod.TabIndex = 5;
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(199, 170);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 6;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(280, 170);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 7;
            this.btnCancel.Text = "Cancel";
            // 
            // FormProxySettings
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(367, 205);
            this.Controls.Add(this.lblProxyProtocol);
            this.Controls.Add(this.cmbProxyProtocol);
            this.Controls.Add(this.lblProxyHost);
            this.Controls.Add(this.txtProxyHost);
            this.Controls.Add(this.lblProxyPort);
            this.Controls.Add(this.txtProxyPort);
            this.Controls.Add(this.lblProxyUserName);
            this.Controls.Add(this.txtProxyUserName);
            this.Controls.Add(this.lblProxyPassword);
            this.Controls.Add(this.txtProxyPassword);
            this.Controls.Add(this.lblProxyMethod);
            this.Controls.Add(this.cmbProxyMethod);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormProxySettings";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Proxy Settings";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Sends each protocol's settings to the control ("host:port" when a port is given);
        /// false when the control refused one, after showing why.
        /// </summary>
        public bool ApplyProxySettings()
        {
            bool applied = true;
            // The loop index is the protocol code passed to SetProxy. A failure does not stop the
            // loop, so every protocol is tried.
            for (short i = 0; i < _settings.Length; i++)
            {
                ProxySettings s = _settings[i];
                // Example: host "proxy" with port 8080 sends "proxy:8080"; with port 0 it sends
                // "proxy".
                if (!_control.SetProxy(i, s.Port > 0 ? s.Host + ":" + s.Port : s.Host, s.UserName, s.Password, (short)s.Method))
                {
                    MessageBox.Show(_control.GetLastErrorDesc(), "DXDC", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    applied = false;
                }
            }
            return applied;
        }

        /// <summary>
        /// Keeps the fields of the protocol left in _edited and shows those of the one chosen.
        /// </summary>
        private void cmbProxyProtocol_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Must run before _protocol changes, or the shown fields would be saved under the new
            // protocol.
            StoreFields();
            _protocol = cmbProxyProtocol.SelectedIndex;
            ProxySettings s = _edited[_protocol];
            txtProxyHost.Text = s.Host;
            // Port 0 means none and is shown as an empty box.
            txtProxyPort.Text = s.Port > 0 ? s.Port.ToString() : "";
            txtProxyUserName.Text = s.UserName;
            txtProxyPassword.Text = s.Password;

            // HTTP and HTTPS (0 and 1) take the HTTP methods, the FTP protocols the FTP ones.
            cmbProxyMethod.Items.Clear();
            cmbProxyMethod.Items.AddRange(_protocol <= 1 ? HttpMethods : FtpMethods);
            // A stored method beyond the list falls back to 0. Example: method 5 on the two-item
            // HTTP list selects 0.
            cmbProxyMethod.SelectedIndex = s.Method < cmbProxyMethod.Items.Count ? s.Method : 0;
        }

        private void StoreFields()
        {
            if (_protocol < 0) return;
            int port;
            ProxySettings s = _edited[_protocol];
            s.Host = txtProxyHost.Text.Trim();
            // Empty or non-numeric text gives 0, meaning no port. A negative number is kept but is
            // also sent as no port, because ApplyProxySettings needs Port > 0.
            s.Port = Int32.TryParse(txtProxyPort.Text, out port) ? port : 0;
            s.UserName = txtProxyUserName.Text;
            s.Password = txtProxyPassword.Text;
            s.Method = cmbProxyMethod.SelectedIndex;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            StoreFields();
            for (int i = 0; i < _settings.Length; i++)
                _settings[i] = _edited[i];
            // If the control refused a protocol, the dialog stays open for corrections.
            if (ApplyProxySettings()) this.DialogResult = DialogResult.OK;
        }
    }
}
