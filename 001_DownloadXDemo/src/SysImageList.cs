// STAND-IN for the Windows shell's system image list (the icon of each file type, by index).
// There is no shell here, so each file name extension gets the icon System.Drawing associates
// with a file of that type (Icon.ExtractAssociatedIcon on an empty temporary file), cached in
// a list whose positions are the indexes.
using System.Collections.Generic;
using System.Drawing;
using System.IO;

namespace DownloadXDemo
{
    /// <summary>
    /// Icon sizes of the image list; each value is the icons' edge in pixels.
    /// </summary>
    public enum SysImageListSize
    {
        extraLargeIcons = 48
    }

    public class SysImageList
    {
        private readonly int _size;
        private readonly List<string> _extensions = new List<string>();
        private readonly List<Icon> _icons = new List<Icon>();

        public SysImageList(SysImageListSize size)
        {
            _size = (int)size;
        }

        /// <summary>
        /// The index of the icon for the file name's type, loading it on first use; -1 when the
        /// name has no extension. forceLoadFromDisk is not used: icons always come by type.
        /// </summary>
        public int IconIndex(string fileName, bool forceLoadFromDisk)
        {
            string extension = Path.GetExtension(fileName).ToLowerInvariant();
            if (extension.Length == 0) return -1;

            int index = _extensions.IndexOf(extension);
            if (index < 0)
            {
                string path = Path.Combine(Path.GetTempPath(), "DXDC-icon" + extension);
                File.WriteAllBytes(path, new byte[0]);
                try
                {
                    _icons.Add(new Icon(System.Drawing.Icon.ExtractAssociatedIcon(path), _size, _size));
                }
                finally
                {
                    File.Delete(path);
                }
                _extensions.Add(extension);
                index = _extensions.Count - 1;
            }
            return index;
        }

        /// <summary>
        /// The icon at index, or null when there is none.
        /// </summary>
        public Icon Icon(int index)
        {
            return index >= 0 && index < _icons.Count ? _icons[index] : null;
        }
    }
}
