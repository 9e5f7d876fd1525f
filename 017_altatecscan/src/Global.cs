using altatec.scan.Properties;
using altatec.scan.Sonstiges;
using System;
using System.Linq;
using System.Drawing;
using WIA;
using System.Runtime.CompilerServices;
using System.Drawing.Printing;
using System.Windows;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Media.Imaging;
using System.Xml.Serialization;
using System.Windows.Controls;
using Clipboard = System.Windows.Clipboard;
using altatec.scan.ViewModel;

namespace altatec.scan
{
    /// <summary>
    /// Global Dateneigenschaften des Scanmoduls
    /// Hier können globale Funktionen ausgelagert werden
    /// </summary>
    /// 
    public static class Global
    {
        //Pfad der lokal gespeicherten Scanner-XML
        public static readonly string SCANNERFILE_FULLPATH = Directory.GetCurrentDirectory() + "\\" + SCANNERFILE_STR;

        /// <summary>
        /// SCANNERFILE_FULLPATH above reads this constant during static initialisation; being a
        /// const it is already fixed, so the path is built from the working directory at first use
        /// of Global, not from the executable folder.
        /// </summary>
        private const String SCANNERFILE_STR = "tempscanner.xml";

        public static SharedProperties StaticProperties { get; set; }

        //Initialisierungsmethode
        public static void Init()
        {
            // The value is read but never used afterwards; the read still touches the user
            // settings before Global_TempDir is overwritten below.
            var mngr = Properties.Settings.Default.Global_wmngr;
            //TempDirektory basierend auf dem persönlichen Ordner
            Properties.Settings.Default.Global_TempDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\altatec\\Temp\\";
            //Notwendige Directorys erstellen
            if (!File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\altatec\\Temp\\"))
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\altatec\\Temp\\");
            // Must run after Global_TempDir is set, because ClearTempDir lists files in that
            // setting and Directory.GetFiles throws on an empty path.
            ClearTempDir("tempfile");
            ClearTempDir("Scan");
            // StaticProperties has to exist before the scanner loop, which writes
            // Global_ScannerSelected into it.
            StaticProperties = new SharedProperties();

            try
            {
                // Only a device whose ID equals the saved Global_DeviceID is connected; with the
                // default empty ID no device matches and Global_ScannerSelected stays null.
                foreach (DeviceInfo deviceInfo in new DeviceManagerClass().DeviceInfos)
                {
                    if (deviceInfo.DeviceID == Properties.Settings.Default.Global_DeviceID)
                    {
                        try
                        { StaticProperties.Global_ScannerSelected = deviceInfo.Connect(); }
                        catch (Exception Ex)
                        {
                            // Connection errors whose message mentions HRESULT or CLSID, typical
                            // of COM failures such as a switched-off scanner, are swallowed
                            // silently; any other error is shown. Either way the selection falls
                            // back to null.
                            if (!Ex.Message.Contains("HRESULT") && !Ex.Message.Contains("CLSID"))
                                altatecClient.ShowExceptionWindow(Ex);
                            StaticProperties.Global_ScannerSelected = null;
                        }
                    }
                }
            }
            catch (Exception err)
            {
                // Reached when WIA itself cannot be created or enumerated, for example when the
                // WIA COM component is not registered.
                MessageBox.Show(err.Message);
            }



        }

        /// <summary>
        /// FileMode.Create truncates an existing file, so a failed serialisation can leave an empty
        /// or partial file behind; errors are only shown, never rethrown.
        /// </summary>
        public static void Serialize(object obj, string path)
        {
            try
            {
                using (FileStream fs = new FileStream(path, FileMode.Create))
                {
                    XmlSerializer sr = new XmlSerializer(obj.GetType());
                    sr.Serialize(fs, obj);
                }
            }
            catch (Exception err) { MessageBox.Show(err.Message); }
        }

        /// <summary>
        /// Speicher im UserScope
        /// </summary>
        /// <param name="device"></param>
        public static void SaveLastScanner(Device device)
        {
            // The device parameter is ignored; the ID is taken from Global_ScannerSelected, which
            // throws a NullReferenceException when no scanner is connected.
            Properties.Settings.Default.Global_DeviceID = StaticProperties.Global_ScannerSelected.DeviceID;
            Properties.Settings.Default.Save();
        }

        /// <summary>
        /// Laden des Scanners über die .xml
        /// </summary>
        /// <returns>Device if not null</returns>
        public static Device GetLastScanner()
        {
            Device tempDevice = null;

            // Returns null both when the file is missing and when deserialisation fails, so
            // callers cannot tell these cases apart.
            if (File.Exists(SCANNERFILE_FULLPATH))
            {
                using (FileStream fs = new FileStream(SCANNERFILE_FULLPATH, FileMode.OpenOrCreate))
                {
                    try
                    {
                        TextReader reader = new StreamReader(fs);
                        XmlSerializer sr = new XmlSerializer(typeof(Device));
                        tempDevice = (Device)sr.Deserialize(reader);
                    }
                    catch (Exception err)
                    { altatecClient.ShowExceptionWindow(err); }
                }
                return tempDevice;
            }
            return null;
        }


        public static WriteableBitmap RenderBitmapToCurrentImage(InkCanvas control)
        {
            //Eigentliches Bild setzen und den Canvas als Visual rendern
            control.Background = new System.Windows.Media.ImageBrush((System.Windows.Media.ImageSource)StaticProperties.Global_CurrentImage);
            // ActualWidth and ActualHeight are zero before the canvas has been laid out, and a
            // zero size makes RenderTargetBitmap throw. At 128 DPI instead of 96 the pixel grid is
            // scaled by 4/3, e.g. 600×800 DIPs become 800×1066 pixels.
            var target = new RenderTargetBitmap((int)(control.ActualWidth * 128 / 96), (int)(control.ActualHeight * 128 / 96), 128, 128, System.Windows.Media.PixelFormats.Pbgra32);
            target.Render(control);

            //Schreibt den Canvas in einen MemoryStream
            var stream = new MemoryStream();
            (new TiffBitmapEncoder { Frames = { BitmapFrame.Create(target) } }).Save(stream);

            //Gibt schlussendlich ein WriteableBitmap aus dem MemoryStream zurück
            var tempSource = NativeFunktionen.ToBitmapSource(new Bitmap(stream));
            return tempSource;
        }
        #region SupplyExistence
        /// <summary>
        /// Returns the first free name PREFIX_n.ext under Personal\ALTATEC, counting from 0; with
        /// PREFIX_0 and PREFIX_1 present, PREFIX_2 is returned. The file is not created, so two
        /// callers can get the same name.
        /// </summary>
        public static string SupplyExistence(string PREFIXNAME, string extension)
        {
            int Counter = 0;
            string filepath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\ALTATEC";
            // File.Exists is false for a directory, so CreateDirectory always runs; it is a no-op
            // when the folder already exists.
            if (File.Exists(filepath)) { }
            else 
                Directory.CreateDirectory(filepath);

            while (File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\ALTATEC\\" + PREFIXNAME + "_" + Counter + "." + extension))
                Counter++;

            return Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\ALTATEC" + "\\" + PREFIXNAME + "_" + Counter + "." + extension;
        }
        #endregion
        #region Cleanup Dir
        /// <summary>
        /// Deletes every file whose full path contains the text, not only the file name, so a
        /// matching folder name would match every file. Files that cannot be deleted, e.g. locked
        /// ones, are skipped.
        /// </summary>
        public static void ClearTempDir(string stringcontent)
        {
            var DirPath = Properties.Settings.Default.Global_TempDir;
            foreach (string s in Directory.GetFiles(DirPath))
                try
                {
                    if (s.Contains(stringcontent))
                        File.Delete(s);
                }
                catch { }
        }
        #endregion
    }

    /// <summary>
    /// Shared state for all views; Global.Init creates the single instance. Each setter below
    /// invokes its event without a null check, so a handler must be attached before the property is
    /// first set.
    /// </summary>
    public class SharedProperties : ViewModelBase
    {
        private bool _GlobalZeichnenJN;
        private WriteableBitmap _Global_CurrentImage;
        private WriteableBitmap _Global_ImageBefore;
        private Device _Global_ScannerSelected;
        private System.Drawing.RotateFlipType _Global_Rotation;
        private string _Global_TiffFileToSave;
        private bool _NoImgs = true;

        public delegate void Global_Delegate_VisualRotation(System.Drawing.RotateFlipType rotation);

        /// <summary>
        /// Path for generated TiffFile
        /// </summary>
        public string Global_TiffFileToSave
        {
            get
            {
                return _Global_TiffFileToSave;
            }

            set
            {
                _Global_TiffFileToSave = value;
                NotifyPropertyChanged("Global_TiffFileToSave");
            }
        }
        /// <summary>
        /// TiffCompressOption
        /// </summary>
        public TiffCompressOption tiffcomp;

        /// <summary>
        /// JpegCompressOption 0-100%
        /// </summary>
        public int jpegcomp = 100;

        /// <summary>
        /// Zeichenmodus Hintergrundlogik
        /// </summary>
        public bool GlobalZeichnenJN
        {
            get
            {
                return _GlobalZeichnenJN;
            }

            set
            {
                _GlobalZeichnenJN = value;
                // Throws a NullReferenceException if no handler is attached; MainWindow subscribes
                // after Global.Init.
                GlobalZeichnenChanged();
            }
        }
        /// <summary>
        /// Boolsche Array Abfrage ob Strokes vorhanden sind
        /// </summary>
        public bool NoImgs
        {
            get
            {
                return _NoImgs;
            }

            set
            {
                _NoImgs = value;
                NoImgsEvent();
            }
        }

        /// <summary>
        /// DPI per Scan einstellbar
        /// </summary>
        public int dpi = 75;

        /// <summary>
        /// Eigentliches UIBild, genauer Referenz auf ein im HDD gescanntes JPG-> x
        /// {
        /// get: Zum anzeigen
        /// set: Zum speichern
        /// }
        /// </summary>
        public WriteableBitmap Global_CurrentImage
        {
            get { return _Global_CurrentImage; }
            set
            {
                if (_Global_CurrentImage != value)
                {
                    // The previous image is kept so that it can be restored; the reference check
                    // stops assigning the same bitmap from firing the change events twice.
                    _Global_ImageBefore = _Global_CurrentImage;
                    _Global_CurrentImage = value;
                    NotifyPropertyChanged("Global_CurrentImage");
                    NotifyPropertyChanged("Global_CurrentImagePath");
                    CurrentImageChanged();
                }
            }
        }

        public WriteableBitmap Global_ImageBefore
        {
            get { return _Global_ImageBefore; }
            set { _Global_ImageBefore = value; NotifyPropertyChanged("Global_ImageBefore"); }
        }

        /// <summary>
        /// Kompletter LocalPath als String
        /// </summary>
        public string Global_CurrentImagePath
        {
            // Works only if ToString yields a URI, as with a bitmap loaded from a file; a bitmap
            // created in memory gives a type name, and then, as with no image, null is returned.
            get { Uri uri; return Global_CurrentImage != null && Uri.TryCreate(Global_CurrentImage.ToString(), UriKind.Absolute, out uri) ? uri.LocalPath : null; }
        }

        /// <summary>
        /// Aktuell in Verwendung stehender Scanner
        /// </summary>
        public Device Global_ScannerSelected
        {
            get { return _Global_ScannerSelected; }
            set { _Global_ScannerSelected = value; }
        }


        /// <summary>
        /// Bildrotation mit spezieller Setter Logik
        /// </summary>
        public System.Drawing.RotateFlipType Global_Rotation
        {
            get
            {
                return _Global_Rotation;
            }
            set
            {
                _Global_Rotation = value;
                GlobalVisualRotation(value);
            }
        }

        /// <summary>
        /// Modusnummer welche in verschiedene Ansichten lädt.
        /// Wird via Command Line Arguments realisiert, wenn TIF Output fixiert wird.
        /// </summary>
        private ScannerModul_Modus _Modus = ScannerModul_Modus.normal;

        /// <summary>
        /// Modus Property
        /// </summary>
        public ScannerModul_Modus Modus
        {
            get { return _Modus; }
            // ButtonsAusblendenJN has no subscriber in MainWindow; GetParam sets Modus, so some
            // other part must subscribe before that or the setter throws.
            set { _Modus = value; NotifyPropertyChanged("Modus"); ButtonsAusblendenJN(); }
        }

        //Notwanedige Events
        public event Global_Delegate_VisualRotation GlobalVisualRotation;
        public event Action CurrentImageChanged;
        public event Action GlobalZeichnenChanged;
        public event Action CleanCanvasActivated;
        public event Action ButtonsAusblendenJN;
        public event Action NoImgsEvent;
        
        /// <summary>
        /// Wird benötigt bei Cleanup, da erwartet wird das ein ClearCanvas event auftritt und ein remove all strokes frame das Event rekative.
        /// </summary>
        public bool Global_CleanCanvas
        {
            get { return true; }
            // The assigned value is ignored; any assignment only fires CleanCanvasActivated, which
            // is why the getter is always true, so that a binding keeps writing.
            set { CleanCanvasActivated(); }
        }              
    }
}
