/*
 * A custom-drawn list row that keeps one download's figures in fields and paints them itself. Each
 * figure's setter stores the value and calls Invalidate, so the row repaints from its fields.
 * OnPaint lays everything out from Width: the border and icon, then the state and file name, then
 * the progress bar with its size text, and finally the rate and time to the right of the bar.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DownloadXDemo
{
    /// <summary>
    /// One 30-pixel row of the download list: the file type's icon and name with the state on
    /// the first line; a progress bar ("x of y KB"), the rate and the time on the second.
    /// Negative sizes and rates mean not known yet and are left out.
    /// </summary>
    public class DownloadListItem : UserControl
    {
        /// <summary>
        /// Indexed by the numeric value of FileDownloadState, so the order must follow that enum's
        /// values 0 to 4.
        /// </summary>
        private static readonly string[] StateNames = { "Pending", "Downloading", "Stopped", "Completed", "Failed" };

        private readonly Icon _icon;
        private FileDownloadState _downloadState;
        private long _fileSize;
        private long _fileDownloadedSize;
        private double _rate;
        private TimeSpan _remainTime;

        public DownloadListItem(int fileId, Icon icon, string fileName, FileDownloadState state, long fileSize, long fileDownloadedSize, double rate, TimeSpan remainTime)
        {
            // Double buffering keeps the repaints from every Invalidate flicker-free; ResizeRedraw
            // is needed because the whole layout depends on Width.
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            // FormManageFiles stacks rows by Height - 1, so a change here moves the row spacing
            // too.
            Height = 30;
            BackColor = Color.White;

            FileId = fileId;
            FileName = fileName;
            _icon = icon;
            _downloadState = state;
            _fileSize = fileSize;
            _fileDownloadedSize = fileDownloadedSize;
            _rate = rate;
            _remainTime = remainTime;
        }

        public int FileId { get; private set; }

        public string FileName { get; private set; }

        public FileDownloadState DownloadState
        {
            get { return _downloadState; }
            set { _downloadState = value; Invalidate(); }
        }

        public long FileSize
        {
            get { return _fileSize; }
            set { _fileSize = value; Invalidate(); }
        }

        public long FileDownloadedSize
        {
            get { return _fileDownloadedSize; }
            set { _fileDownloadedSize = value; Invalidate(); }
        }

        /// <summary>
        /// Download rate in KB/s.
        /// </summary>
        public double Rate
        {
            get { return _rate; }
            set { _rate = value; Invalidate(); }
        }

        /// <summary>
        /// Time left while downloading; once completed, the time the download took.
        /// </summary>
        public TimeSpan RemainTime
        {
            get { return _remainTime; }
            set { _remainTime = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            using (Pen border = new Pen(Color.FromArgb(204, 204, 204)))
                g.DrawRectangle(border, 0, 0, Width - 1, Height - 1);
            if (_icon != null) g.DrawIcon(_icon, new Rectangle(4, 3, 24, 24));

            // Text starts at 34, past the 24-pixel icon drawn at x 4, and stops 6 pixels short of
            // the right edge.
            int left = 34, right = Width - 6;
            TextFormatFlags flags = TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | TextFormatFlags.VerticalCenter;
            // The state takes the right 80 pixels and the name the rest, so EndEllipsis cuts a
            // long name before it reaches the state.
            TextRenderer.DrawText(g, StateNames[(int)_downloadState], Font, new Rectangle(right - 80, 1, 80, 14), Color.DimGray, flags | TextFormatFlags.Right);
            TextRenderer.DrawText(g, FileName, Font, new Rectangle(left, 1, right - left - 80, 14), Color.Black, flags);

            // Progress bar over half the row's width, filled in the downloaded share.
            Rectangle bar = new Rectangle(left, 16, Math.Max((right - left) / 2, 1), 12);
            g.FillRectangle(Brushes.WhiteSmoke, bar);
            // Unknown (negative) or zero size is skipped to avoid dividing by zero. Min caps the
            // fill at full, and the product is a long before the division. Example: a bar 100 wide
            // with 1024 of 2048 bytes fills 50 pixels.
            if (_fileSize > 0 && _fileDownloadedSize > 0)
                g.FillRectangle(Brushes.LightGreen, bar.X, bar.Y, (int)(bar.Width * Math.Min(_fileDownloadedSize, _fileSize) / _fileSize), bar.Height);
            g.DrawRectangle(Pens.Silver, bar);
            // Integer KB, truncated. Example: 5120 of 10240 bytes shows "5 of 10 KB"; with size -1
            // it shows "5 KB"; a negative downloaded size shows 0.
            string size = (_fileDownloadedSize < 0 ? 0 : _fileDownloadedSize / 1024) + (_fileSize < 0 ? "" : " of " + _fileSize / 1024) + " KB";
            TextRenderer.DrawText(g, size, Font, bar, Color.Black, flags | TextFormatFlags.HorizontalCenter);

            string rateTime = _rate < 0 ? "" : _rate.ToString("0.0") + " KB/s";
            // The hh field holds the hours part, 0 to 23; days are not shown.
            string time = _remainTime.ToString(@"hh\:mm\:ss");
            // Only Completed and Downloading add a time; the other states show the rate alone, or
            // nothing when the rate is negative.
            if (_downloadState == FileDownloadState.Completed) rateTime += "   in " + time;
            else if (_downloadState == FileDownloadState.Downloading) rateTime += "   " + time + " left";
            // Right-aligned in the space between the bar and the right margin.
            TextRenderer.DrawText(g, rateTime, Font, new Rectangle(bar.Right + 6, 15, right - bar.Right - 6, 14), Color.DimGray, flags | TextFormatFlags.Right);
        }
    }
}
