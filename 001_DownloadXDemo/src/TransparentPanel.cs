using System.Drawing;
using System.Windows.Forms;

namespace DownloadXDemo
{
    /// <summary>
    /// A panel whose background shows its parent, so what lies beneath it stays visible where
    /// it paints nothing (the shadow strip over the list). Setting BackColor makes it opaque.
    /// </summary>
    public class TransparentPanel : Panel
    {
        public TransparentPanel()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            BackColor = Color.Transparent;
        }
    }
}
