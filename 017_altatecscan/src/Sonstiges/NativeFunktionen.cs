using System.Drawing;
using System.IO;
using System.Windows.Media.Imaging;

namespace altatec.scan.Sonstiges
{
    /// <summary>
    /// Conversions between GDI+ pictures (System.Drawing) and WPF pictures.
    /// </summary>
    public static class NativeFunktionen
    {
        /// <summary>The picture as a WPF bitmap that can be drawn on and shown.</summary>
        public static WriteableBitmap ToBitmapSource(Bitmap bitmap)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                bitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                stream.Position = 0;
                BitmapImage image = new BitmapImage();
                image.BeginInit();
                image.CacheOption = BitmapCacheOption.OnLoad;
                image.StreamSource = stream;
                image.EndInit();
                return new WriteableBitmap(image);
            }
        }
    }
}
