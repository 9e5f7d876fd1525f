using System;
using System.IO;
using WIA;

namespace altatec.scan.Model
{
    public partial class ScannerService
    {
        /// <summary>
        /// The scanned picture in JPEG form (AcquireImage saves every page as Scan_n.jpeg). The steps go
        /// through temporary files in the temp folder, which ClearTempDir("tempfile") removes.
        /// </summary>
        private ImageFile ConvertToJpeg(ImageFile image)
        {
            SupplyTempDir();
            string stem = Properties.Settings.Default.Global_TempDir + "tempfile_" + Guid.NewGuid().ToString("N");
            image.SaveFile(stem + ".bmp");
            using (System.Drawing.Image jpeg = ConvertToAnything(stem + ".bmp", System.Drawing.Imaging.ImageFormat.Jpeg))
                jpeg.Save(stem + ".jpeg", System.Drawing.Imaging.ImageFormat.Jpeg);
            ImageFile result = new ImageFile();
            result.LoadFile(stem + ".jpeg");
            File.Delete(stem + ".bmp");
            File.Delete(stem + ".jpeg");
            return result;
        }
    }
}
