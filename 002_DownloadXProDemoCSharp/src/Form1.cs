using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;

namespace DownloadXProDemo_CSharp
{
    public partial class Form1 : Form
    {
        // variable for demo purposes
        string g_Errors;

        /// <summary>
        /// Class constructor
        /// </summary>
        public Form1()
        {
            InitializeComponent();

            // set available columns for first display
            lbCurrentColumns.Items.Add(new ListBoxItem(0, "File name"));
            // The Id is the column code passed to the control by RefreshColumns, and list order is
            // display order. All columns start as current and the available list starts empty.
            lbCurrentColumns.Items.Add(new ListBoxItem(1, "File size (KB)"));
            lbCurrentColumns.Items.Add(new ListBoxItem(2, "Downloaded size (KB)"));
            lbCurrentColumns.Items.Add(new ListBoxItem(3, "Downloaded percent"));
            lbCurrentColumns.Items.Add(new ListBoxItem(4, "Downloaded time"));
            lbCurrentColumns.Items.Add(new ListBoxItem(5, "Remain size (KB)"));
            lbCurrentColumns.Items.Add(new ListBoxItem(6, "Remain percent"));
            lbCurrentColumns.Items.Add(new ListBoxItem(7, "Remain time"));
            lbCurrentColumns.Items.Add(new ListBoxItem(8, "Rate (KB/s)"));
            lbCurrentColumns.Items.Add(new ListBoxItem(9, "URL path only"));
            lbCurrentColumns.Items.Add(new ListBoxItem(10, "URL"));
            lbCurrentColumns.Items.Add(new ListBoxItem(11, "Number of file segments"));

            // select proxy protocol from first display
            cmbProxyProtocol.Items.Add(new ListBoxItem(0, "HTTP"));
            // These Ids are compared with HTTPProtocols values and cast to short as the SetProxy
            // protocol, so they have to keep matching that enum.
            cmbProxyProtocol.Items.Add(new ListBoxItem(1, "HTTPS"));
            cmbProxyProtocol.Items.Add(new ListBoxItem(2, "FTP"));
            cmbProxyProtocol.Items.Add(new ListBoxItem(3, "Secure FTP/FTPS"));
            // This raises SelectedIndexChanged, which InitializeComponent has already wired, so
            // the method list is filled before the form is first shown and both combos have a
            // selection when Set Proxy is clicked.
            cmbProxyProtocol.SelectedIndex = 0;
        }

        /// <summary>
        /// Set selected column and move it to right side
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnColumnSet_Click(object sender, EventArgs e)
        {
            if (lbAvailableColumns.SelectedItem != null)
            {
                // The item is added to the target before it is removed, because removing it first
                // would clear the selection and SelectedItem would be null.
                lbCurrentColumns.Items.Add(lbAvailableColumns.SelectedItem);
                lbAvailableColumns.Items.Remove(lbAvailableColumns.SelectedItem);
                // Selecting the new last entry keeps the moved column highlighted on its new side.
                lbCurrentColumns.SelectedIndex = lbCurrentColumns.Items.Count - 1;

                // refresh display
                RefreshColumns();
            }
        }

        /// <summary>
        /// Remove selected column and move it to left side
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnColumnRemove_Click(object sender, EventArgs e)
        {
            if (lbCurrentColumns.SelectedItem != null)
            {
                // The item is added before it is removed, because removing it first would clear
                // SelectedItem.
                lbAvailableColumns.Items.Add(lbCurrentColumns.SelectedItem);
                lbCurrentColumns.Items.Remove(lbCurrentColumns.SelectedItem);
                lbAvailableColumns.SelectedIndex = lbAvailableColumns.Items.Count - 1;

                // refresh display
                RefreshColumns();
            }
        }

        /// <summary>
        /// Change position of selected column and move it up
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnColumnUp_Click(object sender, EventArgs e)
        {
            if (lbCurrentColumns.SelectedItem != null)
            {
                // The first column cannot move up, so index 0 does nothing.
                if (lbCurrentColumns.SelectedIndex > 0)
                {
                    // Item and index are captured first because removing the item clears the
                    // selection.
                    ListBoxItem selItem = (ListBoxItem)lbCurrentColumns.SelectedItem;
                    int selIndex = lbCurrentColumns.SelectedIndex;
                    lbCurrentColumns.Items.Remove(lbCurrentColumns.SelectedItem);
                    // Reinserting one slot higher and reselecting it lets repeated clicks keep
                    // moving the same column.
                    lbCurrentColumns.Items.Insert(selIndex - 1, selItem);
                    lbCurrentColumns.SelectedIndex = selIndex - 1;

                    // refresh display
                    RefreshColumns();
                }
            }
        }

        /// <summary>
        /// Change position of selected column and move it down
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnColumnDown_Click(object sender, EventArgs e)
        {
            if (lbCurrentColumns.SelectedItem != null)
            {
                // The last column cannot move down.
                if (lbCurrentColumns.SelectedIndex < lbCurrentColumns.Items.Count - 1)
                {
                    ListBoxItem selItem = (ListBoxItem)lbCurrentColumns.SelectedItem;
                    int selIndex = lbCurrentColumns.SelectedIndex;
                    lbCurrentColumns.Items.Remove(lbCurrentColumns.SelectedItem);
                    // Reinserting one slot lower and reselecting it lets repeated clicks keep
                    // moving the same column.
                    lbCurrentColumns.Items.Insert(selIndex + 1, selItem);
                    lbCurrentColumns.SelectedIndex = selIndex + 1;

                    // refresh display
                    RefreshColumns();
                }
            }
        }

        /// <summary>
        /// Refresh current columns in DownloadX control when position has been changed
        /// </summary>
        private void RefreshColumns()
        {
            string strColumns = "";
            foreach (ListBoxItem item in lbCurrentColumns.Items)
            {
                // Ids are joined in list order with ';', so the current columns with Ids 0, 3 and
                // 8 give "0;3;8" once the trailing separator is cut.
                strColumns = strColumns + item.Id + ";";
            }

            if (strColumns.Length > 0)
            {
                // The guard matters: on an empty list Length - 1 is -1 and Substring would throw,
                // so no columns gives an empty string.
                strColumns = strColumns.Substring(0, strColumns.Length - 1);
            }

            // set current columns for DownloadX control
            DownloadX.Columns = strColumns;
        }

        /// <summary>
        /// Show (or hide) download progress bar (built-in progress bar)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void chbShowProgressBar_Click(object sender, EventArgs e)
        {
            /*
             * SetProgressBar has the following parameters:
             * 
             * boolShowProgressBar
             *      shows or hides built-in progress bar
             * nColorStart
             *      passed as a negative value, you choose a color in next dialog box
             * nColorEnd
             *      passed as a negative value, you choose a color in next dialog box
             */
            DownloadX.SetProgressBar(chbShowProgressBar.Checked, -1, -1);
        }

        /// <summary>
        /// Add new file to download
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnAddFile_Click(object sender, EventArgs e)
        {
            /*
             * AddFile has the following parameters:
             * 
             * fileURL, fileURLUTF8
             *      if you specify UTF-8 encoded URL in fileURLUTF8 param 
             *      then you do not need to call UTF8Encode method from Encoding class 
             * fileSizeInBytes
             *      if "-1" then the size will be automatically detected
             */
            int nFileId = DownloadX.AddFile(
                txtFileURL.Text,
                "-1",
                txtDisplayFileName.Text,
                "",
                1,
                "",
                txtFileUserName.Text,
                txtFilePassword.Text,
                (short)DownloadXProLib.SOCKSVersions.sv4);

            // AddFile returns the new file id, and a negative id means the file was rejected.
            if (nFileId > -1)
            {
                // Inputs are cleared only on success, so after a failure the user can correct them
                // and retry.
                txtFileURL.Text = "";
                txtDisplayFileName.Text = "";
                txtFileUserName.Text = "";
                txtFilePassword.Text = "";
            }
            else
            {
                // The error text is read right after the failing call, so it describes this
                // failure.
                MessageBox.Show("The file cannot be added:\r\n\r\n" + DownloadX.GetLastErrorDesc(), "DownloadX");
            }
        }

        /// <summary>
        /// Clear all files in list for download
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnClearFiles_Click(object sender, EventArgs e)
        {
            DownloadX.ClearFiles();
        }

        /// <summary>
        /// Set proxy method depending of selected protocol
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cmbProxyProtocol_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Changing protocol discards host, port, credentials and the method list, because the
            // valid methods differ between HTTP and FTP proxies.
            txtProxyHost.Text = "";
            txtProxyPort.Text = "";
            txtProxyUserName.Text = "";
            txtProxyPassword.Text = "";
            cmbProxyMethod.Items.Clear();

            // Any protocol other than HTTP or HTTPS, including FTPS, gets the FTP method list.
            if (((ListBoxItem)cmbProxyProtocol.SelectedItem).Id == (int)DownloadXProLib.HTTPProtocols.ptHTTP ||
                ((ListBoxItem)cmbProxyProtocol.SelectedItem).Id == (int)DownloadXProLib.HTTPProtocols.ptHTTPS)
            {
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.HTTPProxyMethods.httpproxymethodStandard, "Standard"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.HTTPProxyMethods.httpproxymethodHTTPTunnel, "HTTP CONNECT (tunneling)"));
            }
            else
            {
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodSITE, "SITE host"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodUSER_atHost, "USER userName@host"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodUSERLogin, "USER with login"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodUSERPASSACCT, "USER/PASS/ACCT"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodOPEN, "OPEN host"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodUSERProxy_atHost, "USER proxyUserName@host"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodUSER_USER, "USER/USER"));
                cmbProxyMethod.Items.Add(new ListBoxItem((int)DownloadXProLib.FTPProxyMethods.ftpproxymethodUSER_atProxy_atHost, "USER userName@proxyUserName@host"));
            }
            // Both branches add at least two items, so index 0 always exists.
            cmbProxyMethod.SelectedIndex = 0;
        }

        /// <summary>
        /// Set proxy - make proxy server settings
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSetProxy_Click(object sender, EventArgs e)
        {
            string strProxyHost = txtProxyHost.Text;
            string strProxyPort = txtProxyPort.Text;
            bool blProxySet = DownloadX.SetProxy(
                (short)((ListBoxItem)cmbProxyProtocol.SelectedItem).Id,
                (strProxyPort == "" ? strProxyHost : strProxyHost + ":" + strProxyPort),
                txtProxyUserName.Text,
                txtProxyPassword.Text,
                (short)((ListBoxItem)cmbProxyMethod.SelectedItem).Id);

            if (!blProxySet)
            {
                MessageBox.Show("The proxy cannot be set:\r\n\r\n" + DownloadX.GetLastErrorDesc(), "DownloadX");
            }
        }

        /// <summary>
        /// Start downloading files (you must add first at least one file)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnDownload_Click(object sender, EventArgs e)
        {
            // The error text starts empty for each run, so the final report lists only this run's
            // failures.
            g_Errors = "";

            // use a fixed subfolder to store temporary files
            DownloadX.DownloadSessionTempSubfolder = "session-C1B8BBF5-7208-4528-92C2-B2C806246B3E";

            // this will start download of added files
            bool blResult = DownloadX.Download();
            if (!blResult)
            {
                MessageBox.Show("Download cannot be started:\r\n\r\n" + DownloadX.GetLastErrorDesc(), "DownloadX");
            }
        }

        /// <summary>
        /// Stop downloading files
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnStopDownload_Click(object sender, EventArgs e)
        {
            DownloadX.StopDownload();
        }

        /// <summary>
        /// Resume downloading files
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnResumeDownload_Click(object sender, EventArgs e)
        {
            // The error text starts empty for each resume, so the final report lists only this
            // resume's failures.
            g_Errors = "";

            // use the same fixed subfolder as the download, so temporary files can be found again
            DownloadX.DownloadSessionTempSubfolder = "session-C1B8BBF5-7208-4528-92C2-B2C806246B3E";

            // this will start resume of download for all added files
            // it can be started from other session
            bool blResult = DownloadX.ResumeDownload();
            if (!blResult)
            {
                MessageBox.Show("Download cannot be resumed:\r\n\r\n" + DownloadX.GetLastErrorDesc(), "DownloadX");
            }
        }

        /// <summary>
        /// Event that gets called when file is completely downloaded
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DownloadX_OnFileDownloadComplete(object sender, AxDownloadXProLib._IDownloadXEvents_OnFileDownloadCompleteEvent e)
        {
            if (!e.result)
            {
                // Each failed file appends one line of "info --> error", which starts with a line
                // break, so the message body begins on a new line.
                g_Errors = g_Errors + "\r\n" + DownloadX.GetFileInfo(e.fileId, (short)0) + " --> " + DownloadX.GetLastErrorDesc();
            }
        }

        /// <summary>
        /// Event that gets called when the complete downloading process has finished
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DownloadX_OnDownloadComplete(object sender, AxDownloadXProLib._IDownloadXEvents_OnDownloadCompleteEvent e)
        {
            // The temp subfolder is cleared only when every file succeeded. Otherwise the partial
            // files stay in the same fixed subfolder that ResumeDownload uses.
            if (e.result)
            {
                MessageBox.Show("Download completed successfully!", "DownloadX");

                // download completed successfully
                // clear unique subfolder inside system temporary folder
                DownloadX.ClearDownloadSessionTempSubfolder();
            }
            else
            {
                // some files give error during download
                // subfolder where files must be stored will not be deleted
                MessageBox.Show("Download failed with the following errors:\r\n\r\n" + g_Errors, "DownloadX");
            }
        }
    }
}
