/*
 * Each image property hands its name to Image, which looks it up in the _images cache and, on a
 * miss, reads the embedded resource named DownloadXDemo.Resources.<name>.png and stores it. Every
 * call with one name therefore returns the same Bitmap object, so disposing it disposes it for all
 * callers.
 */
using System.Collections.Generic;
using System.Drawing;

namespace DownloadXDemo.Properties
{
    /// <summary>
    /// The skin's images: the PNG files of Resources/ embedded in the program, each loaded once.
    /// </summary>
    internal static class Resources
    {
        private static readonly Dictionary<string, Bitmap> _images = new Dictionary<string, Bitmap>();

        internal static Bitmap imgHeaderBackground { get { return Image("imgHeaderBackground"); } }
        internal static Bitmap imgFooterBackground { get { return Image("imgFooterBackground"); } }
        internal static Bitmap imgBackgroundNoBorder { get { return Image("imgBackgroundNoBorder"); } }
        internal static Bitmap imgHeaderButtonsMaximize { get { return Image("imgHeaderButtonsMaximize"); } }
        internal static Bitmap imgHeaderButtonsRestore { get { return Image("imgHeaderButtonsRestore"); } }
        internal static Bitmap imgFooterButtonsDownload { get { return Image("imgFooterButtonsDownload"); } }
        internal static Bitmap imgFooterButtonsPause { get { return Image("imgFooterButtonsPause"); } }
        internal static Bitmap imgFooterLogo { get { return Image("imgFooterLogo"); } }
        internal static Bitmap imgItemShadow { get { return Image("imgItemShadow"); } }

        private static Bitmap Image(string name)
        {
            Bitmap image;
            if (!_images.TryGetValue(name, out image))
            {
                // imgFooterLogo reads "DownloadXDemo.Resources.imgFooterLogo.png". A name with no
                // such resource gets a null stream, and because the image is stored only after it
                // is built, a failed load caches nothing.
                image = new Bitmap(typeof(Resources).Assembly.GetManifestResourceStream("DownloadXDemo.Resources." + name + ".png"));
                _images[name] = image;
            }
            return image;
        }
    }
}
