using System.Drawing;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using altatec.scan.Model;
using altatec.scan.Sonstiges;

namespace altatec.scan.View
{
    /// <summary>
    /// The scanner module's toolbar above the preview: choose the scanner, scan, draw, rotate, mirror,
    /// clear the drawing and save the picture with its drawing as TIFF (to the file given on the command
    /// line in the restricted mode, which then ends the program).
    /// </summary>
    public partial class ctrl_ImageBox : UserControl
    {
        private readonly ScannerService scanner = new ScannerService();

        public ctrl_ImageBox()
        {
            InitializeComponent();
            Global.StaticProperties.ButtonsAusblendenJN += ButtonsAusblenden;
            Global.StaticProperties.NoImgsEvent += BildButtonsFreigeben;
            BildButtonsFreigeben();
        }

        private MainWindow Hauptfenster { get { return (MainWindow)Window.GetWindow(this); } }

        private void ButtonsAusblenden()
        {
            BtnScanner.Visibility = Global.StaticProperties.Modus == ScannerModul_Modus.eingeschraenkt ? Visibility.Collapsed : Visibility.Visible;
        }

        private void BildButtonsFreigeben()
        {
            bool bild = !Global.StaticProperties.NoImgs;
            BtnZeichnen.IsEnabled = BtnLinks.IsEnabled = BtnRechts.IsEnabled = BtnSpiegeln.IsEnabled = BtnLeeren.IsEnabled = BtnSpeichern.IsEnabled = bild;
        }

        private void BtnScanner_Click(object sender, RoutedEventArgs e)
        {
            scanner.SelectScanner();
        }

        private void BtnScan_Click(object sender, RoutedEventArgs e)
        {
            var pics = scanner.currentpics;
            if (pics == null)
                return;
            foreach (string path in pics)
            {
                WriteableBitmap bild;
                using (Bitmap bitmap = new Bitmap(path))
                    bild = NativeFunktionen.ToBitmapSource(bitmap);
                Hauptfenster.lbBilder.Items.Add(bild);
                Global.StaticProperties.Global_CurrentImage = bild;
                Global.StaticProperties.NoImgs = false;
            }
        }

        private void BtnZeichnen_Click(object sender, RoutedEventArgs e)
        {
            Global.StaticProperties.GlobalZeichnenJN = BtnZeichnen.IsChecked == true;
        }

        private void BtnLinks_Click(object sender, RoutedEventArgs e)
        {
            Umformen(new RotateTransform(270), RotateFlipType.Rotate270FlipNone);
        }

        private void BtnRechts_Click(object sender, RoutedEventArgs e)
        {
            Umformen(new RotateTransform(90), RotateFlipType.Rotate90FlipNone);
        }

        private void BtnSpiegeln_Click(object sender, RoutedEventArgs e)
        {
            Umformen(new ScaleTransform(-1, 1), RotateFlipType.RotateNoneFlipX);
        }

        /// <summary>The current picture turned or mirrored in the list and the preview; the drawing follows it.</summary>
        private void Umformen(Transform transform, RotateFlipType rotation)
        {
            WriteableBitmap alt = Global.StaticProperties.Global_CurrentImage;
            if (alt == null)
                return;
            WriteableBitmap neu = new WriteableBitmap(new TransformedBitmap(alt, transform));
            int index = Hauptfenster.lbBilder.Items.IndexOf(alt);
            if (index >= 0)
                Hauptfenster.lbBilder.Items[index] = neu;
            Global.StaticProperties.Global_CurrentImage = neu;
            Global.StaticProperties.Global_Rotation = rotation;
        }

        private void BtnLeeren_Click(object sender, RoutedEventArgs e)
        {
            Global.StaticProperties.Global_CleanCanvas = true;
        }

        private void BtnSpeichern_Click(object sender, RoutedEventArgs e)
        {
            WriteableBitmap bild = Global.RenderBitmapToCurrentImage(Hauptfenster.InkCanvas);
            string ziel = (Global.StaticProperties.Global_TiffFileToSave ?? "").Trim();
            if (ziel == "")
                ziel = Global.SupplyExistence("Scan", "tif");
            using (FileStream fs = new FileStream(ziel, FileMode.Create))
            {
                TiffBitmapEncoder encoder = new TiffBitmapEncoder { Compression = Global.StaticProperties.tiffcomp };
                encoder.Frames.Add(BitmapFrame.Create(bild));
                encoder.Save(fs);
            }
            if (Global.StaticProperties.Modus == ScannerModul_Modus.eingeschraenkt)
                Application.Current.Shutdown();
        }
    }
}
