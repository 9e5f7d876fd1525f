/*
 * Wraps Windows Image Acquisition (WIA) scanning. A scanner is chosen through the WIA common
 * dialog and kept in a static global and in saved settings. Reading currentpics then runs a scan
 * and returns the paths of JPEG files written to the configured temp directory. AcquireImage reads
 * the selected device, lets the user pick the item, and checks the document-handling-select
 * property. It then either pulls pages from the feeder until a transfer throws, or does a single
 * transfer. File names come from SuppliedExistence, which ensures the temp directory exists and
 * picks the first free numbered name.
 */
using System;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Windows;
using System.Runtime.InteropServices;


using WIA;
using System.Drawing.Imaging;

namespace altatec.scan.Model
{
    public partial class ScannerService
    {
        /// <summary>
        /// Every dialog the service shows (device selection, item selection, transfer) goes through
        /// this instance, so replacing it changes all of them.
        /// </summary>
        private CommonDialogClass _wmngr = new CommonDialogClass();
        public CommonDialogClass DialogManager
        {
            get { return _wmngr; }
            set { _wmngr = value; }
        }
        private ObservableCollection<String> _scanners = new ObservableCollection<string>();

        public ObservableCollection<String> scanners
        {
            get { return _scanners; }
            set { _scanners = value; }
        }
        private ObservableCollection<String> _currentpic = new ObservableCollection<String>();

        /// <summary>
        /// Each read has side effects: the previous collection is cleared, a full scan runs, and a
        /// new collection replaces it. Anything still holding the old collection sees it emptied
        /// rather than refilled.
        /// </summary>
        public ObservableCollection<String> currentpics
        {
            get
            {
                if (_currentpic != null)
                    _currentpic.Clear();
                _currentpic = AcquireImage();
                return _currentpic;
            }
        }
        #region CONSTANTS
        private const string c_PREFIXNAME = "Scan";
        #endregion

        #region Constructer

        /// <summary>
        /// constructor
        /// </summary>
        public ScannerService()
        {
            // A dialog manager kept in settings, when present, replaces the one created by the
            // field initializer.
            if (altatec.scan.Properties.Settings.Default.Global_wmngr != null)
                this.DialogManager = altatec.scan.Properties.Settings.Default.Global_wmngr;
        }
        #endregion

        #region Methods
        #region Scanner Control
        #region Scannerwahl
        public Device SelectScanner()
        {
            try
            {
                // CancelError is false, so cancelling the dialog yields null instead of an
                // exception, which leads to the null return below.
                Device dvcScanner = this.DialogManager.ShowSelectDevice(WiaDeviceType.ScannerDeviceType, false, false);
                if (dvcScanner != null)
                {
                    // The device is kept both in the static global, which AcquireImage reads, and
                    // as a DeviceID in the persisted settings.
                    Global.StaticProperties.Global_ScannerSelected = dvcScanner;
                    altatec.scan.Properties.Settings.Default.Global_DeviceID = dvcScanner.DeviceID;
                    altatec.scan.Properties.Settings.Default.Save();
                    return dvcScanner;
                }

            }
            catch
            {
            }
            // Reached on cancel and on any exception, since the catch swallows everything.
            return null;
        }
        #endregion

        #region Scannerwahl refresh
        /// <summary>
        /// Scanner aktualisieren zur Liste hinzufügen
        /// </summary>
        private void RefreshScannerList()
        {
            // Clearing first keeps repeated refreshes from adding duplicate IDs.
            this.scanners.Clear();
            dynamic deviceManager = new DeviceManagerClass();
            // DeviceInfos lists every WIA device, so the IDs added are not limited to scanners.
            foreach (DeviceInfo info in deviceManager.DeviceInfos)
            {
                this.scanners.Add(info.DeviceID);
            }
        }
        #endregion

        #region Bild aufnehmen
        /// <summary>
        /// Bilder vom ausgewählten Scanner aufnehmen und als Dateien speichern
        /// </summary>

        private ObservableCollection<String> AcquireImage()
        {
            // Collects only paths whose files were confirmed on disk; it is returned even when an
            // exception cuts the scan short, so callers may get a partial or empty list.
            ObservableCollection<String> tmpimg_files = new ObservableCollection<string>();
            try
            {


                // Relies on SelectScanner having stored a device; with none there, the WIA calls
                // fail and the outer catch shows the exception.
                Device dvcScanner = Global.StaticProperties.Global_ScannerSelected;
                Items scannerItems = DialogManager.ShowSelectItems(dvcScanner, WiaImageIntent.UnspecifiedIntent,
                            WiaImageBias.MinimizeSize, false, false, false);
                ImageFile imgFile = null;
                bool hasadfcapability = false;

                // An error while reading device properties is shown but not rethrown, leaving
                // hasadfcapability false so the single-transfer path runs.
                try
                {
                    WIACheckProperty(dvcScanner, WIACheckProperties.PageReady);
                    hasadfcapability = WIACheckProperty(dvcScanner, WIACheckProperties.Flatbed_ADF);
                }
                catch (Exception ex)
                {
                    altatecClient.ShowExceptionWindow(ex);
                }

                // Document handling select must read exactly 1 for the feeder loop; see
                // WIACheckProperty for how other values map to false.
                if (hasadfcapability == true)
                {
                    // There is no break, so this loop ends only when ShowTransfer throws. That is
                    // why the single transfer below runs only when the feeder path was not taken.
                    while (true)
                    {
                        try
                        {
                            // WIA item collections are 1-based, so index 1 is the first item the
                            // user chose in ShowSelectItems.
                            imgFile = DialogManager.ShowTransfer(scannerItems[1], "{00000000-0000-0000-0000-000000000000}", false);
                        }
                        catch
                        {
                            // A throwing transfer, for example when the feeder runs out of pages,
                            // ends the batch and returns the files saved so far.
                            return tmpimg_files;
                        }
                        if (imgFile != null)
                        {
                            // Transfer wurde gestartet
                            string strExt = ".jpeg";
                            // The dot is trimmed because SuppliedExistence inserts it between
                            // number and extension.
                            string fileName = this.SuppliedExistence(c_PREFIXNAME, strExt.Trim('.')).ToString();
                            imgFile = ConvertToJpeg(imgFile);
                            imgFile.SaveFile(fileName);
                            // A missing file after SaveFile is reported to the user and skipped,
                            // and scanning continues with the next page.
                            if (!File.Exists(fileName))
                            {
                                MessageBox.Show("Fehler bei der Erstellung der Datei: " + fileName, "Fehler"
                                , MessageBoxButton.OK, MessageBoxImage.Exclamation);
                            }
                            else
                            {
                                tmpimg_files.Add(fileName);
                            }


                        }
                    }
                }
                // Any failure of this single transfer is swallowed, so the caller just receives an
                // empty list.
                try
                {
                    imgFile = DialogManager.ShowTransfer(scannerItems[1], "{00000000-0000-0000-0000-000000000000}", false);

                    if (imgFile != null)
                    {
                        // Transfer wurde gestartet
                        string strExt = ".jpeg";
                        string fileName = this.SuppliedExistence(c_PREFIXNAME, strExt.Trim('.')).ToString();
                        imgFile = ConvertToJpeg(imgFile);
                        imgFile.SaveFile(fileName);
                        if (!File.Exists(fileName))
                        {
                            MessageBox.Show("Fehler bei der Erstellung der Datei: " + fileName, "Fehler"
                            , MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        }
                        else
                        {
                            tmpimg_files.Add(fileName);
                        }
                    }

                }
                catch
                {
                }


                return tmpimg_files;
            }
            catch (Exception ex)
            {
                altatecClient.ShowExceptionWindow(ex);
            }

            return tmpimg_files;
        }
        #endregion

        #region WIACheckProperty
        /// <summary>
        /// Walks all device properties and returns the first 0/1 answer for the requested check; if
        /// no property gives one, the result is false.
        /// </summary>
        private bool WIACheckProperty(Device dvc, WIACheckProperties WIAProp)
        {

            foreach (Property prop in dvc.Properties)
            {
                // check for the device status (Feeder empty)
                switch (prop.PropertyID)
                {
                    case WIA_PROPS.WIA_PROPERTIES_WIA_DPS_DOCUMENT_HANDLING_STATUS:
                        {
                            if (WIAProp == WIACheckProperties.PageReady)
                            {
                                // Only values 0 and 1 decide the result. Any other value falls
                                // through to break and the property loop continues. The cast
                                // throws if the value is not an int, and AcquireImage catches
                                // that.
                                switch ((int)prop.get_Value())
                                {
                                    case 0:
                                        return false;
                                    case 1:
                                        return true;
                                }
                            }


                            break;
                        }

                    case WIA_PROPS.WIA_PROPERTIES_WIA_DPS_DOCUMENT_HANDLING_SELECT:
                        {
                            if (WIAProp == WIACheckProperties.Flatbed_ADF)
                            {
                                // For example, a select value of 2 (flatbed) breaks out here and,
                                // with no later match, the method returns false, so AcquireImage
                                // takes the single-transfer path.
                                switch ((int)prop.get_Value())
                                {
                                    case 0:
                                        return false;
                                    case 1:
                                        return true;
                                }
                            }
                            break;
                        }
                }
            }


            return false;
        }

        #endregion

        #region SuppliedExistence(string PREFIXNAME)

        /// <summary>
        /// Returns a full path in Global_TempDir, creating that directory first, as an object that
        /// callers turn into a string with ToString.
        /// </summary>
        private object SuppliedExistence(string PREFIXNAME, string ext)
        {

            int i = 0;
            SupplyTempDir();
            // Probes Scan_0, Scan_1, … with the given extension until one is unused; with
            // Scan_0.jpeg and Scan_1.jpeg present, i ends at 2.
            while (File.Exists(Properties.Settings.Default.Global_TempDir + @"Scan_" + i + "." + ext))
            {
                i++;
            }
            // Global_TempDir is joined without a separator, so it must end with one for the file
            // to land inside the directory. With the prefix "Scan" the name returned is the one
            // just probed, e.g. TempDir + "Scan_2.jpeg".
            return Properties.Settings.Default.Global_TempDir + PREFIXNAME + "_" + i + "." + ext;
        }
        #endregion

        #region SupplyTempDir()

        private void SupplyTempDir()
        {
            // File.Exists is false for a directory, so CreateDirectory runs on every call; it
            // leaves an existing directory untouched.
            if (!File.Exists(Properties.Settings.Default.Global_TempDir))
            {
                Directory.CreateDirectory(Properties.Settings.Default.Global_TempDir);
            }
        }
        #endregion

        #region SetResolution(ImageFile _Image, int width, int height)
        /// <summary>
        /// set Image resolution
        /// zuviele Arbeitsschritte deshalb http://stackoverflow.com/questions/3378619/wia-setting-image-dpi
        /// </summary>

        private System.Drawing.Image SetResolution(ImageFile _Image, int width, int height)
        {
            // The WIA image is written to a numbered temp .bmp so System.Drawing can load it; that
            // file stays in the temp directory.
            String f = SuppliedExistence(c_PREFIXNAME, "bmp").ToString();
            _Image.SaveFile(f);
            var img = System.Drawing.Image.FromFile(f);
            // Width and height set the new pixel size. The source is stretched to fill it with
            // bilinear filtering, so a different aspect ratio distorts the picture.
            var bitmap = new System.Drawing.Bitmap(width, height);

            var graphics = System.Drawing.Graphics.FromImage(bitmap);
            graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;

            graphics.DrawImage(img, 0, 0, width, height);
            graphics.Dispose();

            return bitmap;
        }
        #endregion

        #region SetDPI(ImageFile _Image, float dpiX, float dpiY)
        private System.Drawing.Image SetDPI(ImageFile _Image, float dpiX, float dpiY)
        {
            String f = SuppliedExistence(c_PREFIXNAME, "bmp").ToString();
            _Image.SaveFile(f);
            // The copy keeps the WIA image's pixel dimensions; only the DPI metadata is changed by
            // the next step.
            var bmp = new System.Drawing.Bitmap(System.Drawing.Image.FromFile(f), _Image.Width, _Image.Height);
            // SetResolution changes only the stored DPI, not the pixel data.
            bmp.SetResolution(dpiX, dpiY);
            return bmp;
        }
        #endregion

        #region ConvertToAnything(string fileName, ImageFormat format)
        /// <summary>
        /// convert to anything
        /// </summary>
        private System.Drawing.Image ConvertToAnything(string fileName, System.Drawing.Imaging.ImageFormat format)
        {
            System.Drawing.Image image = null;
            // The file stream is only needed while the image is decoded and re-encoded, because
            // the converted image lives in its own memory stream.
            using (FileStream fs = File.OpenRead(fileName))
            {
                image = ConvertToAnything(fs, format);
                fs.Close();
            }
            return image;
        }
        #endregion
        #region ConvertToAnything(Stream imgStream, ImageFormat Format)

        /// <summary>
        /// Decodes the stream, re-encodes it in the requested format into memory, and returns an
        /// image decoded from that memory copy.
        /// </summary>
        private System.Drawing.Image ConvertToAnything(Stream imgStream, System.Drawing.Imaging.ImageFormat Format)
        {
            Stream convStream = new MemoryStream();
            using (System.Drawing.Image orgImage = System.Drawing.Image.FromStream(imgStream, true, true))
            {
                orgImage.Save(convStream, Format);
                convStream.Flush();
            }
            // Rewinding is required because the save left the position at the end, and FromStream
            // would otherwise read nothing.
            convStream.Position = 0;
            // GDI+ needs the source stream to stay open for the lifetime of the returned image, so
            // convStream is not disposed here.
            return System.Drawing.Image.FromStream(convStream, true, true);
        }

        #endregion

        #endregion
        #region Sonstige
        #region WIA_PROPS
        /// <summary>
        /// konstanten für WIAImage
        /// </summary>
        public static class WIA_PROPS
        {
            public const int WIA_DPS_DOCUMENT_HANDLING_SELECT_FEEDER = 1;
            public const int WIA_DPS_DOCUMENT_HANDLING_SELECT_FLATBED = 2;
            public const int WIA_IPS_PAGES = 0x0C18;
            public const int WIA_DPS_DOCUMENT_HANDLING_STATUS_FEED_READY = 0x00000001;
            /// <summary>
            /// Private and unused elsewhere in this class; it holds the same feeder/flatbed flags
            /// as the int constants above, typed as uint.
            /// </summary>
            private class WIA_DPS_DOCUMENT_HANDLING_SELECT
            {
                public const uint FEEDER = 0x00000001;

                public const uint FLATBED = 0x00000002;
            }
            //Property Values
            public const int HorizontalOpticalResolution = 3090;
            public const int VerticalOpticalResolution = 3091;
            public const int WIA_PROPERTIES_WIA_RESERVED_FOR_NEW_PROPS = 1024;
            public const int WIA_PROPERTIES_WIA_DIP_FIRST = 2;
            /// <summary>
            /// Property ID blocks follow in steps: DPA_FIRST = 1024 + 2 = 1026, DPC_FIRST = 2050,
            /// DPS_FIRST = 3074.
            /// </summary>
            public const int WIA_PROPERTIES_WIA_DPA_FIRST = WIA_PROPERTIES_WIA_RESERVED_FOR_NEW_PROPS + WIA_PROPERTIES_WIA_DIP_FIRST;
            public const int WIA_PROPERTIES_WIA_DPC_FIRST = WIA_PROPERTIES_WIA_DPA_FIRST + 1024;
            public const int WIA_PROPERTIES_WIA_DPS_FIRST = WIA_PROPERTIES_WIA_DPC_FIRST + 1024;
            /// <summary>
            /// 3074 + 13 = 3087; the select ID below is 3074 + 14 = 3088. These are the two IDs
            /// WIACheckProperty matches.
            /// </summary>
            public const int WIA_PROPERTIES_WIA_DPS_DOCUMENT_HANDLING_STATUS = WIA_PROPERTIES_WIA_DPS_FIRST + 13;
            // The application may select the document feeder as the current document handling mode. This implies that all pages will be transferred from the device through the feeder.  This property may have the following flags set.
            public const int WIA_PROPERTIES_WIA_DPS_DOCUMENT_HANDLING_SELECT = WIA_PROPERTIES_WIA_DPS_FIRST + 14;

            public const string WIA_DPS_DOCUMENT_HANDLING_STATUS_STR = "Document Handling Status";
            /// <summary>
            /// Stored as double because 0x80210000 exceeds the int range; the paper-empty code is
            /// that base plus 3.
            /// </summary>
            public const double WIA_ERRORS_BASE_VAL_WIA_ERROR = 0x80210000;
            public const double WIA_ERRORS_WIA_ERROR_PAPER_EMPTY = WIA_ERRORS_BASE_VAL_WIA_ERROR + 3;
            public const int WIA_IPS_CUR_INTENT = 6146;
            public const int WIA_IPS_XRES = 6147;              // The horizontal resolution to be used when capturing an image.  R/W access.  Units are in pixels per inch.  VT_I4 
            public const int WIA_IPS_YRES = 6148;              // The vertical resolution to be used when capturing an image.  R/W access.  Units are in pixels per inch.  VT_I4 
            // WIA_IPS_CUR_INTENT
            // Indicates current image data type and optimizations.

            // WIA_IPS_CUR_INTENT  Option Flags:
            // flag for image type BW
            public const int WIA_INTENT_NONE = 0x00000000;
            //Color Intent Flag
            public const int WIA_INTENT_IMAGE_TYPE_COLOR = 0x00000001;
            // Gray Intent Flag
            public const int WIA_INTENT_IMAGE_TYPE_GRAYSCALE = 0x00000002;
            // Text Intent Flag
            public const int WIA_INTENT_IMAGE_TYPE_TEXT = 0x00000004;
            /// <summary>
            /// Masks split an intent value: for 0x00010001, &amp; IMAGE_TYPE_MASK gives 1 (color)
            /// and &amp; SIZE_MASK gives 0x00010000 (minimize size).
            /// </summary>
            public const int WIA_INTENT_IMAGE_TYPE_MASK = 0x0000000f;
            //Image size versus quality options
            public const int WIA_INTENT_MINIMIZE_SIZE = 0x00010000;
            public const int WIA_INTENT_MAXIMIZE_QUALITY = 0x00020000;
            public const int WIA_INTENT_BEST_PREVIEW = 0x00040000;
            public const int WIA_INTENT_SIZE_MASK = 0x000f0000;

            //status document handling
            public const int FEED_READY = 0x00000001;
        }
        #endregion

        #region WIACheckProperties
        /// <summary>
        /// Selects which property WIACheckProperty reads: PageReady uses the handling-status
        /// property, Flatbed_ADF the handling-select property.
        /// </summary>
        private enum WIACheckProperties
        {
            PageReady,
            Flatbed_ADF
        }


        #endregion

        #endregion

        #endregion
    }
}
