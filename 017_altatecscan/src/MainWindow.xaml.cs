/*
 * Shows the current scan in ImgPreview, with an InkCanvas over it and the image list lbBilder,
 * kept in step with the shared state in Global.StaticProperties. The constructor runs Global.Init,
 * builds the controls, picks the mode from the command line and then subscribes to four events of
 * that shared state. Picking a list item sets the shared current image, and its change event
 * refreshes the preview and the selection. Rotation and clear events rework the strokes, and
 * outside normal mode the window refuses to close.
 */
using altatec.scan;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Converters;
using altatec.scan.Properties;
using System.ComponentModel;
using altatec.scan.ViewModel;
using altatec.scan.Sonstiges;
using System.Windows.Ink;
using System.Drawing;
using System.Drawing.Imaging;

namespace altatec.scan
{
    /// <summary>
    /// Lógica de interacción para MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        public int Index = 0; //Für Solo Modus & visual Studio Debugging

        /// <summary>
        /// Actual EventSubscriber
        /// </summary>
        /// <param name="info"></param>
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;


        #region Main Zeug

        /// <summary>
        /// Konstruktor
        /// </summary>         
        public MainWindow()
        {
            // If Global.Init or InitializeComponent throws, only the message is shown and
            // construction continues with whatever they set up before the throw.
            try
            {
                Global.Init();
                InitializeComponent();
            }
            catch (Exception Ex)
            {
                MessageBox.Show(Ex.Message);
            }
            Global.ClearTempDir("tempfile");
            GetParam();
            //Events abonnieren
            Global.StaticProperties.CurrentImageChanged += Refresher;
            Global.StaticProperties.GlobalZeichnenChanged += GlobalZeichnenHandler;
            Global.StaticProperties.GlobalVisualRotation += RotateInk;
            Global.StaticProperties.CleanCanvasActivated += CleanCanvas;
        }
        public void GetParam()
        {
            string[] commandLineArgs = Environment.GetCommandLineArgs();
            // Index 0 holds the program path, so two or more entries mean at least one argument
            // was passed.
            if (commandLineArgs.Length >= 2)
            {
                string path = null;

                // Rejoins the arguments, each behind a space, so a path split at spaces is
                // rebuilt; the arguments Neue and Datei.tif give " Neue Datei.tif", with the
                // leading space kept.
                for (int i = 1; i <= commandLineArgs.Length - 1; i++)
                {
                    path += " " + commandLineArgs[i];
                }

                Global.StaticProperties.Global_TiffFileToSave = path;
                // A target file puts the module into restricted mode, which Window_Closing uses to
                // block closing.
                Global.StaticProperties.Modus = ScannerModul_Modus.eingeschraenkt;
                
            }
            else Global.StaticProperties.Modus = ScannerModul_Modus.normal;



        }

        //Jeder scheiß muss nochmal wiederholt werden komm ich aber grade nicht dahinter wegen Views
        /// <summary>
        /// Invoker
        /// </summary>
        /// <param name="info"></param>
        public void NotifyPropertyChanged(string info)
        {
            if (this.PropertyChanged != null)
                this.PropertyChanged(this, new PropertyChangedEventArgs(info));
        }
        #endregion

        private void lbBilder_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The preview first gets the image that is current so far. If the selection differs,
            // setting Global_CurrentImage raises CurrentImageChanged and Refresher puts the new
            // image in. An empty selection casts to null and clears the current image.
            ImgPreview.Source = Global.StaticProperties.Global_CurrentImage;
            Global.StaticProperties.Global_CurrentImage = (WriteableBitmap)lbBilder.SelectedItem;

        }

        #region Eventhandler

        /// <summary>
        /// Canvas Refresh Handler
        /// </summary>
        private void Refresher()
        {
            ImgPreview.Source = Global.StaticProperties.Global_CurrentImage;
            // Setting SelectedItem can raise lbBilder_SelectionChanged again with the same image;
            // the setter's equality check then skips the event, so the two handlers don't call
            // each other endlessly.
            lbBilder.SelectedItem = Global.StaticProperties.Global_CurrentImage;
        }

        /// <summary>
        /// SteuerLogik für Zeichenmodus - Bindung an Global Var
        /// </summary>
        private void GlobalZeichnenHandler()
        {
            const bool ON = true;
            bool _GlobalZeichnenJN = Global.StaticProperties.GlobalZeichnenJN;
            // The result is Ink when the drawing flag is true and None otherwise.
            if (_GlobalZeichnenJN == true)
            {
                if (_GlobalZeichnenJN == ON) InkCanvas.EditingMode = InkCanvasEditingMode.Ink;
            }
            else
                InkCanvas.EditingMode = InkCanvasEditingMode.None;   
        }

        /// <summary>
        /// Canvasrotation für Hoch und runter
        /// </summary>
        /// <param name="rotation"></param>
        private void RotateInk(System.Drawing.RotateFlipType rotation)
        {
            {
                // The strokes are copied and cleared before the switch; the default and Rotate180
                // branches put the copy back unchanged.
                StrokeCollection tempSketch = InkCanvas.Strokes.Clone();
                InkCanvas.Strokes.Clear();
                Matrix tempTransMat = new Matrix();
                short degree = new short();
                // Sizes come from the preview's rendered size, not from the bitmap's pixels.
                double x = 0,
                     y = 0,
                     image_width = ImgPreview.ActualWidth,
                     image_height = ImgPreview.ActualHeight,
                    x_translation = 0,
                    y_translation = 0;

                // Only Rotate90FlipNone, Rotate270FlipNone and RotateNoneFlipX move the strokes;
                // Rotate180FlipNone and every other value leave them where they were.
                switch (rotation)
                {
                    //Rotationswert einmalig korrigieren
                    default:
                        {
                            InkCanvas.Strokes = tempSketch;
                            return;
                        }
                    // For a 400 by 600 preview: x = 200, y = 300, y_translation = -200 and
                    // x_translation = 100, so the strokes turn 90 degrees about (200, 200) and
                    // OffsetX grows by 200.
                    case System.Drawing.RotateFlipType.Rotate90FlipNone:
                        {
                            x = image_width / 2;
                            y = image_height / 2;
                            y_translation = -1 * (image_height - image_width);
                            x_translation = -1 * (y_translation / 2);
                            degree = 90;
                            tempTransMat.RotateAt(degree, x, y - x_translation);
                            tempTransMat.OffsetX = tempTransMat.OffsetX - y_translation;
                            // With false, the stylus tip shape stays as it was and only the point
                            // positions move.
                            tempSketch.Transform(tempTransMat, false);
                            InkCanvas.Strokes = tempSketch.Clone();
                            tempSketch = null;
                            break;
                        }
                    case System.Drawing.RotateFlipType.Rotate270FlipNone:
                        {
                            x = image_width / 2;
                            y = image_height / 2;
                            y_translation = (image_height - image_width);
                            x_translation = (y_translation / 2);
                            degree = 270;
                            // In the same 400 by 600 case, y_translation = 200 and x_translation =
                            // 100; the pivot takes y = 300 as its X and x minus 100 = 100 as its
                            // Y, so the strokes turn about (300, 100), and OffsetX then drops by
                            // 200.
                            tempTransMat.RotateAt(degree, y, x - x_translation);
                            tempTransMat.OffsetX = tempTransMat.OffsetX - y_translation;
                            tempSketch.Transform(tempTransMat, false);
                            InkCanvas.Strokes = tempSketch.Clone();
                            tempSketch = null;
                            break;
                        }
                    //Spiegelung am Y-Achs des Canvas
                    case System.Drawing.RotateFlipType.RotateNoneFlipX:
                        {
                            // Each stroke is rebuilt point by point; in a 400-wide preview a point
                            // at X = 50 lands at X = 350.
                            StrokeCollection mirror = new StrokeCollection();

                            foreach (var v in tempSketch)
                            {
                                StylusPointCollection positionPoints = new StylusPointCollection();
                                foreach (var s in v.StylusPoints)
                                {
                                    // X is mirrored; Y and the pressure are kept, and the
                                    // stroke keeps its drawing attributes (colour, width).
                                    var mirrorPoint = new StylusPoint
                                    {
                                        X = image_width - s.X,
                                        Y = s.Y,
                                        PressureFactor = s.PressureFactor
                                    };
                                    positionPoints.Add(mirrorPoint);
                                }
                                Stroke s2 = new Stroke(positionPoints, v.DrawingAttributes.Clone());
                                mirror.Add(s2);
                            }
                            tempSketch = null;
                            InkCanvas.Strokes = mirror;
                            InkCanvas.UpdateLayout();
                        }
                        break;
                    //Nicht Supportete Options
                    case System.Drawing.RotateFlipType.Rotate180FlipNone:
                        {
                            // The copy taken before the switch is put back, so a 180-degree turn
                            // leaves the strokes unchanged.
                            InkCanvas.Strokes = tempSketch;
                            break;
                        }
                }
            }
        }

        /// <summary>
        /// Cleansweep des Canvas - Canvasupdate übertrug nicht die Versorungsbilder auf den ImageBox für die Thumbnails.
        /// </summary>
        private void CleanCanvas()
        {
            // Only the strokes go; the preview and the shared current image stay.
            InkCanvas.Strokes.Clear();
            InkCanvas.UpdateLayout();
        }
        #endregion

        //Im eingeschränkten Modus fixiert, kann nur bedingt beendet werden
        //Nur noch per Taskmanager bekommt man das MainModul geschlossen.
        private void Window_Closing(object sender, CancelEventArgs e)
        {
            // Every mode other than normal cancels the close request, including the restricted
            // mode that GetParam sets when a path is passed.
            if (Global.StaticProperties.Modus != ScannerModul_Modus.normal)
            {
                e.Cancel = true;
            }
        }
    }
}
