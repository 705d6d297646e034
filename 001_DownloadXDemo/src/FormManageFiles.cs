/*
 * The dialog edits the main form's state directly: its list panel, the shadow panel, the shared
 * row list and the download control. On Remove, each checked row is removed from the control
 * first. Only the rows the control accepted are taken off the panel and the list, and then
 * disposed. A refusal shows a warning and skips that row only. The remaining rows are then laid
 * out again and the owner repainted.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace DownloadXDemo
{
    /// <summary>
    /// The Manage Files dialog: removes the checked files from the control, from the list panel
    /// and from the item list, then closes with OK; the rows that stay close up.
    /// </summary>
    public class FormManageFiles : Form
    {
        private System.Windows.Forms.Label lblFiles;
        private System.Windows.Forms.CheckedListBox clbFiles;
        private System.Windows.Forms.Button btnRemove;
        private System.Windows.Forms.Button btnCancel;

        private readonly Form _owner;
        private readonly TransparentPanel _listPanel;
        private readonly TransparentPanel _shadow;
        private readonly List<DownloadListItem> _items;
        private readonly AxDownloadXProLib.AxDownloadX _control;

        public FormManageFiles(Form owner, TransparentPanel listPanel, TransparentPanel shadow, List<DownloadListItem> items, AxDownloadXProLib.AxDownloadX control)
        {
            this.InitializeComponent();
            _owner = owner;
            _listPanel = listPanel;
            _shadow = shadow;
            _items = items;
            _control = control;

            // The rows themselves are listed, so that a tick names one row even where two share a name.
            clbFiles.DisplayMember = "FileName";
            // Items are added in _items order, so a checked index is also an index into _items.
            clbFiles.Items.AddRange(_items.ToArray());
        }

        private void InitializeComponent()
        {
            this.lblFiles = new System.Windows.Forms.Label();
            this.clbFiles = new System.Windows.Forms.CheckedListBox();
            this.btnRemove = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblFiles
            // 
            this.lblFiles.AutoSize = true;
            this.lblFiles.Location = new System.Drawing.Point(12, 12);
            this.lblFiles.Name = "lblFiles";
            this.lblFiles.Text = "Check the files to remove:";
            // 
            // clbFiles
            // 
            this.clbFiles.CheckOnClick = true;
            this.clbFiles.IntegralHeight = false;
            this.clbFiles.Location = new System.Drawing.Point(12, 30);
            this.clbFiles.Name = "clbFiles";
            this.clbFiles.Size = new System.Drawing.Size(316, 180);
            this.clbFiles.TabIndex = 0;
            // 
            // btnRemove
            // 
            this.btnRemove.Location = new System.Drawing.Point(172, 222);
            this.btnRemove.Name = "btnRemove";
            this.btnRemove.Size = new System.Drawing.Size(75, 23);
            this.btnRemove.TabIndex = 1;
            this.btnRemove.Text = "&Remove";
            this.btnRemove.Click += new System.EventHandler(this.btnRemove_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(253, 222);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            // 
            // FormManageFiles
            // 
            this.AcceptButton = this.btnRemove;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(340, 257);
            this.Controls.Add(this.lblFiles);
            this.Controls.Add(this.clbFiles);
            this.Controls.Add(this.btnRemove);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormManageFiles";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Manage Files";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            // The checked indexes match _items, which the loop changes, so the rows are taken first.
            List<DownloadListItem> chosen = new List<DownloadListItem>();
            foreach (int index in clbFiles.CheckedIndices)
                chosen.Add(_items[index]);
            // Nothing checked: the dialog stays open.
            if (chosen.Count == 0) return;

            int removed = 0;
            foreach (DownloadListItem item in chosen)
            {
                if (!_control.RemoveFile(item.FileId))
                {
                    MessageBox.Show(this, _control.GetLastErrorDesc(), "DXDC", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    continue;
                }
                _listPanel.Controls.Remove(item);
                _items.Remove(item);
                // Disposed only after it has left both the panel and the list.
                item.Dispose();
                removed++;
            }
            // No removal succeeded: the layout is unchanged and the dialog stays open.
            if (removed == 0) return;

            // The rows that stay are stacked as the main form adds them: one pixel overlapped,
            // relative to the scrolled view, with the shadow under the last one.
            for (int i = 0; i < _items.Count; i++)
                _items[i].Top = i * (_items[i].Height - 1) + _listPanel.AutoScrollPosition.Y;
            // Example, unscrolled with 30-pixel rows: the third row has Top 58 and Bottom 88, so
            // the shadow goes to 88.
            if (_items.Count > 0) _shadow.Top = _items[_items.Count - 1].Bottom;
            // With no rows left, the shadow is hidden.
            _shadow.Visible = _items.Count > 0;
            // Refresh repaints the owner at once rather than waiting for queued paints.
            _owner.Refresh();

            this.DialogResult = DialogResult.OK;
        }
    }
}
