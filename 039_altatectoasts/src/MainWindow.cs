/*
 * Shows one Windows toast notification built from command-line arguments, then ends its own
 * process. The constructor reads up to six positional arguments (title, message, program,
 * parameters, module, module number), fills in defaults, starts a 17-second shutdown timer and
 * calls getBild to write a picture to a temporary file whose path Path_Temp fixes on first read.
 * getBild first loads a stored image from the grafiken table and scales it to fit 100 by 100. If
 * no row is found or loading throws, it falls back to stock pictures chosen by module, using the
 * name lookups and the first-name table to pick a male or female picture. The toast's image points
 * at that file; a click starts the given program, and click, dismissal, failure, window closing
 * and the timer all delete the file and kill the process.
 */
using System;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using System.Windows.Threading;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using brinoFen;
using System.Drawing;
using System.Data;
using MySql.Data.MySqlClient;


namespace altatec.toasts
{
    /// <summary>
    /// Interaktionslogik für MainWindow.xaml
    /// </summary>
    public partial class MainWindow : System.Windows.Window
    {

        // Properties
        #region Properties

        private string _path_Temp;
        /// <summary>
        /// Computed only once: the first read creates the ALTATEC folder under the local user path
        /// and fixes a timestamped file name, and later reads return the same string. That is how
        /// getBild, the toast image source and the shutdown paths all refer to one file. The
        /// constructor sets the backing field to "", which IsNullOrEmpty treats as not yet
        /// computed.
        /// </summary>
        public string Path_Temp
        {
            get
            {
                if (string.IsNullOrEmpty(_path_Temp))
                {
                    string pathTmp = System.IO.Path.Combine(brinoFen.altatecClass.gLocalUserPath, "ALTATEC");

                    if (!System.IO.Directory.Exists(pathTmp))
                    {
                        System.IO.Directory.CreateDirectory(pathTmp);
                    }

                    if (!System.IO.Directory.Exists(pathTmp))
                    {
                        System.IO.Directory.CreateDirectory(pathTmp);
                    }

                    // The name carries the current time down to milliseconds, so each run gets its
                    // own file.
                    _path_Temp = pathTmp + string.Format(@"\tmp_{0}.jpg", Strings.Format(DateTime.Now, "dd.MM.yyyy_hh.mm.ss.fff_tt"));
                }

                return _path_Temp;
            }
        }
        #endregion

        /// <summary>
        /// These seven fields start as empty strings in the constructor; all but APP_ID may then be
        /// replaced by command-line values.
        /// </summary>
        string sTitle;
        string sMSG;
        string sProg;
        string sParam;
        string APP_ID;
        string modul;
        string modulnr;

        /// <summary>
        /// Index 0 holds the program's own path, so the positional values start at index 1.
        /// </summary>
        string[] args;

        DispatcherTimer shutdownTimer;

        public MainWindow()
        {
            Closing += new CancelEventHandler(MainWindow_Closing);

            _path_Temp = "";

            sTitle = "";
            sMSG = "";
            sProg = "";
            sParam = "";
            APP_ID = "";

            modul = "";
            modulnr = "";

            shutdownTimer = new DispatcherTimer();




            InitializeComponent();

            // Each position from 1 onward goes to a fixed field; positions past 6 are ignored, and
            // missing ones leave the field at "". Example: with three values after the program
            // path, the array has length 4, so i runs from 1 to 3 and only title, message and
            // program are set.
            args = Environment.GetCommandLineArgs();

            for (var i = 1; i <= args.Count() - 1; i++)
            {

                switch (i)
                {
                    case 1:
                        sTitle = args[1];
                        break;
                    case 2:
                        sMSG = args[2];
                        break;
                    case 3:
                        sProg = args[3];
                        break;
                    case 4:
                        sParam = args[4];
                        break;
                    case 5:
                        modul = args[5];
                        break;
                    case 6:
                        modulnr = args[6];
                        break;
                }


            }


            // A blank title or message is replaced so both text elements of the toast always
            // receive visible text.
            if (sTitle.Trim() == "")
            {
                sTitle = "altatec.toasts";
            }

            if (sMSG.Trim() == "")
            {
                sMSG = ".";
            }

            // Nothing in the argument loop sets APP_ID, so it reaches CreateToastNotifier as an
            // empty string.
            if (APP_ID.Trim() == "")
            {
                APP_ID = @"";
            }

            // An empty program stays empty here, so the click handler's empty check can match
            // when its own test sees both values empty.
            if (sProg.Trim() == "")
            {
                sProg = "";
            }
            if (sParam.Trim() == "")
            {
                sParam = "";
            }
            if (modul.Trim() == "")
            {
                modul = "";
            }
            if (modulnr.Trim() == "")
            {
                modulnr = "";
            }

            // Started before any toast work, so the process still ends on its own if the toast
            // never raises an event or Show throws.
            shutdownTimer.Tick += new EventHandler(shutdownTimer_Tick);

            //17 Sekunden damit die App sich im Windows Action Center beendet
            shutdownTimer.Interval = new TimeSpan(0, 0, 17);
            shutdownTimer.Start();



            // This template is what supplies the two text elements and the image element that the
            // later Item(0) and Item(1) lookups rely on.
            Windows.Data.Xml.Dom.XmlDocument toastXML = Windows.UI.Notifications.ToastNotificationManager.GetTemplateContent(Windows.UI.Notifications.ToastTemplateType.ToastImageAndText03);

            // Read the Toast XML template and modify.

            var stringNodes = toastXML.GetElementsByTagName("text");
            // Title
            stringNodes.Item(0).AppendChild(toastXML.CreateTextNode(sTitle));

            // Nachricht
            stringNodes.Item(1).AppendChild(toastXML.CreateTextNode(sMSG));



            // An empty module number is passed as 0. Throws if it is not numeric. Nothing catches
            // it here, so the constructor fails before any toast is shown.
            getBild(modul, modulnr.Trim() == "" ? 0 : Conversions.ToLong(modulnr), true);

            var imageAttributes = toastXML.GetElementsByTagName("image");
            // Returns the path getBild already fixed and may have written; if no branch wrote a
            // file, the src still points at this path.
            var uri = Path_Temp;
            imageAttributes.Item(0).Attributes.GetNamedItem("src").NodeValue = uri;


            // Transform into toast and show
            Windows.UI.Notifications.ToastNotification toast = new Windows.UI.Notifications.ToastNotification(toastXML);
            // Aktionen registrieren
            toast.Dismissed += toast_Dismissed;
            // Dismissal, failure and activation each end in xShutdown, so the process lives only
            // until the user reacts to the toast or the timer fires.
            toast.Failed += toast_Failed;
            toast.Activated += toast_launched;


            try
            {
                // A failure to show is passed to getErr; the window and the running timer remain,
                // so the process still ends after 17 seconds.
                Windows.UI.Notifications.ToastNotificationManager.CreateToastNotifier(APP_ID).Show(toast);

            }
            catch (Exception ex)
            {
                brinoFen.altatecClass.getErr(ex);
            }


        }


        /// <summary>
        /// Writes a picture for the given module and number to Path_Temp. The database branch
        /// returns after the first matching row. With no row, or when it throws, control reaches
        /// the stock-picture switch. The overwrite flag is checked only in the "adressen" case.
        /// </summary>
        public void getBild(string modul, long modulNummer, bool overwrite = true)
        {
            int imgSourceWidth;
            int imgSourceHeight;




            try
            {
                // Module and number go in as parameters, not as text spliced into the SQL.
                string sql =
                    @"SELECT Datei FROM grafiken WHERE Modul = @modul AND Modulnummer = @modulnummer;";

                MySqlConnection conn = new MySqlConnection();

                conn.ConnectionString = brinoFen.altatecClass.getDBConn();

                MySqlCommand cmd = new MySqlCommand();
                cmd.Connection = conn;

                conn.Open();
                cmd.CommandText = sql;
                cmd.Parameters.AddWithValue("@modul", modul);
                cmd.Parameters.AddWithValue("@modulnummer", modulNummer);
                // The Datei column is cast to a byte array and decoded as an image with
                // System.Drawing.
                var rdr = cmd.ExecuteReader();

                while (rdr.Read())
                {
                    byte[] bytes = (byte[])rdr["Datei"];

                    using (var ms = new System.IO.MemoryStream(bytes))
                    {
                        using (var imageSource = (System.Drawing.Bitmap)System.Drawing.Image.FromStream(ms))
                        {
                            imgSourceWidth = imageSource.Width;
                            imgSourceHeight = imageSource.Height;

                            // Width over height; the target box is square, so its ratio is 1 and
                            // the comparison below just asks whether the image is taller than it
                            // is wide.
                            float imageSourceRatio = (float)imgSourceWidth / (float)imgSourceHeight;

                            int contorlWidth = 100;
                            int contorlHeigth = 100;

                            float imageControlRatio = (float)contorlWidth / (float)contorlHeigth;

                            // Only images larger than 100 in either direction are shrunk; smaller
                            // ones keep their size.
                            if (imgSourceWidth > contorlWidth | imgSourceHeight > contorlHeigth)
                            {

                                // The longer side is set to 100 and the other is scaled by the
                                // same factor. Example: 150 by 300 has ratio 0.5, so width becomes
                                // round(150 / (300 / 100)) = 50 and height 100. A 400 by 200 image
                                // has ratio 2, so the else branch gives height round(200 / (400 /
                                // 100)) = 50 and width 100.
                                if (imageSourceRatio <= imageControlRatio)
                                {
                                    imgSourceWidth = (int)Math.Round(imgSourceWidth / ((double)imgSourceHeight / (double)contorlHeigth));
                                    imgSourceHeight = contorlHeigth;
                                }
                                else
                                {
                                    imgSourceHeight = (int)Math.Round(imgSourceHeight / ((double)imgSourceWidth / (double)contorlWidth));
                                    imgSourceWidth = contorlWidth;
                                }


                            }

                            //'Source vorbereiten
                            using (var scaledImage = new System.Drawing.Bitmap(imgSourceWidth, imgSourceHeight))
                            {
                                using (var graphics = System.Drawing.Graphics.FromImage(scaledImage))
                                {
                                    graphics.DrawImage(imageSource, 0, 0, imgSourceWidth, imgSourceHeight);
                                }

                                var ms2 = new System.IO.MemoryStream();
                                // The scaled bitmap is saved as PNG and the bytes replace any
                                // existing Path_Temp file, since append is false.
                                scaledImage.Save(ms2, System.Drawing.Imaging.ImageFormat.Png);
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, ms2.ToArray(), false);
                                ms2.Dispose();
                            }

                        }

                    }
                    // Leaving here after the first row skips the stock-picture fallback below.
                    return;

                }

            }
            catch (Exception ex)
            {
                // Logged with this tag, after which execution continues into the fallback switch.
                brinoFen.altatecClass.WriteErrLog(ex, "Notfound|UseStandard", "");
            }




            // Chooses a stock picture by lower-cased module name. The empty catch at the end
            // swallows every error, so the toast may be shown with no file at Path_Temp.
            try
            {

                switch (modul.ToLower())
                {
                    case "adressen":
                        {

                            // With overwrite false, nothing is written when no stored company
                            // image exists. That leaves the file absent so the "ansprechpartner"
                            // caller can detect it and choose a person picture.
                            if (overwrite == true)
                            {
                                if (!(System.IO.File.Exists(Path_Temp)))
                                {
                                    BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("company.png");
                                    altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                                }
                            }

                            break;
                        }

                    case "ansprechpartner":
                        {
                            // Looks up the contact's company number and tries that company's
                            // stored image; overwrite false keeps the stock company picture from
                            // being written.
                            getBild("adressen", Conversions.ToLong(brinoFen.altatecClass.getALTATECNummerFromASP(modulNummer)), false);

                            //wenn datei nicht gefunden kann war altatec_nummer = -1
                            if (!(System.IO.File.Exists(Path_Temp)))
                            {
                                //'Generischen APS anzeigen

                                string vName = getASPName(Conversions.ToString(modulNummer));
                                // A contact with no first name gets the general picture; otherwise
                                // the first name decides between the female and male pictures.
                                if (vName != "")
                                {

                                    if (getMaleOrFemale(vName) == Gender.female)
                                    {
                                        BitmapImage img = (BitmapImage)new brinoFen.ImageConverter().Convert("female.gif");
                                        altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(img), false);


                                    }

                                    else
                                    {
                                        BitmapImage img = (BitmapImage)new brinoFen.ImageConverter().Convert("male.gif");

                                        altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(img), false);

                                    }

                                }
                                else
                                {
                                    BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("altatec.png");
                                    altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                                }

                            }

                            break;

                        }


                    case "s_user":
                        {
                            // getUsername returns only the first word of the user name, which is
                            // then matched against the first-name table.
                            string vName = getUsername(Conversions.ToString(modulNummer));

                            if (getMaleOrFemale(vName) == Gender.female)
                            {

                                BitmapImage img = (BitmapImage)new brinoFen.ImageConverter().Convert("female.gif");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(img), false);
                            }

                            else
                            {
                                BitmapImage img = (BitmapImage)new brinoFen.ImageConverter().Convert("male.gif");

                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(img), false);
                            }


                            break;
                        }


                    case "artikel":
                        {
                            // The converter is given an empty string here; what it returns for
                            // that is decided inside brinoFen.
                            BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("");
                            altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            break;
                        }


                    case "icon":
                        {
                            // Reads the field modulnr, the raw sixth argument, not the modulNummer
                            // parameter; values "1" to "5" pick an icon and anything else gets the
                            // general picture.
                            if (modulnr.Trim() == "1")
                            {
                                //Phone
                                BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("phone.png");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            }
                            else if (modulnr.Trim() == "2")
                            {

                                //Email
                                BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("emailedge.png");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            }
                            else if (modulnr.Trim() == "3")
                            {
                                //Task
                                BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("altatec.png");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            }
                            else if (modulnr.Trim() == "4")
                            {
                                //Termin
                                BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("calendar.png");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            }
                            else if (modulnr.Trim() == "5")
                            {
                                //Wiedervorlage
                                BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("wiedervorlagen.png");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            }
                            else
                            {
                                // 'Error
                                BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("altatec.png");
                                altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            }


                            break;
                        }


                    // Any unrecognised module, including an empty one, gets the general picture.
                    default:
                        {
                            // 'Error
                            BitmapImage imgSource = (BitmapImage)new brinoFen.ImageConverter().Convert("altatec.png");
                            altatec.toasts.My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(Path_Temp, getBytes(imgSource), false);
                            break;
                        }





                }
            }
            catch (Exception)
            {
            }
        }



        /// <summary>
        /// Looks the first name up in s_vornamen, escaped with MySqlHelper, and reads the first
        /// column of the first row. "m" in any case means male, and any other non-null value means
        /// female. A null table, no rows or a DBNull value all return male.
        /// </summary>
        private Gender getMaleOrFemale(string name)
        {



            string mySQL = string.Format("SELECT W_M From s_vornamen WHERE vorname = '{0}';", MySqlHelper.EscapeString(name ?? ""));
            string msg = "";
            DataTable dt = brinoFen.altatecClass.getDataTable(mySQL, ref msg);
            if (dt != null && dt.Rows.Count > 0)
            {
                if (!Information.IsDBNull(dt.Rows[0][0]))
                {
                    if ((dt.Rows[0][0].ToString().ToLower() == "m"))
                    {
                        return Gender.male;
                    }
                    else
                    {
                        return Gender.female;
                    }

                }
                else
                {
                    return Gender.male;

                }
            }
            else
            {
                return Gender.male;

            }


        }

        /// <summary>
        /// Returns the contact's first name for the given Zähler, or "" when the table is null, has
        /// no rows or holds DBNull. The id text is placed into the SQL string as given.
        /// </summary>
        private string getASPName(string id)
        {




            string mySQL = string.Format("SELECT AnsprechpartnerVorname From Ansprechpartner WHERE Zähler = {0};", id);
            string msg = "";
            DataTable dt = brinoFen.altatecClass.getDataTable(mySQL, ref msg);
            if (dt != null && dt.Rows.Count > 0)
            {
                if (!Information.IsDBNull(dt.Rows[0][0]))
                {
                    return Conversions.ToString(dt.Rows[0][0]);
                }
                else
                {
                    return "";

                }
            }
            else
            {
                return "";

            }


        }

        /// <summary>
        /// Returns the user name for the given Nummer, cut at the first space, so a stored two-word
        /// name yields only the text before the space. A null table, no rows or DBNull give "".
        /// </summary>
        private string getUsername(string id)
        {



            string mySQL = string.Format("SELECT username From s_user WHERE Nummer = {0};", id);
            string msg = "";
            DataTable dt = brinoFen.altatecClass.getDataTable(mySQL, ref msg);
            if (dt != null && dt.Rows.Count > 0)
            {
                if (!Information.IsDBNull(dt.Rows[0][0]))
                {
                    if (dt.Rows[0][0].ToString().Contains(" "))
                    {
                        return dt.Rows[0][0].ToString().Split(' ')[0];
                    }
                    else
                    {
                        return Conversions.ToString(dt.Rows[0][0]);
                    }

                }
                else
                {
                    return "";

                }
            }
            else
            {
                return "";

            }


        }

        /// <summary>
        /// Re-encodes a WPF bitmap as a single PNG frame, so every stock picture reaches disk as
        /// PNG bytes.
        /// </summary>
        private byte[] getBytes(BitmapImage imgSource)
        {
            byte[] encoded;


            var encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create((BitmapSource)imgSource));

            using (MemoryStream ms = new MemoryStream())
            {
                encoder.Save(ms);
                encoded = ms.ToArray();
            }


            return encoded;
        }


        /// <summary>
        /// Raised when the user clicks the toast. The given program is started with the given
        /// parameters in a normal window, and the process then shuts down.
        /// </summary>
        private void toast_launched(Windows.UI.Notifications.ToastNotification sender, object args)
        {
            // The constructor keeps an empty program empty, so this branch runs when no program
            // and no arguments were given.
            if ((sProg.Trim() == "" & sParam.Trim() == ""))
            {
                xShutdown();
                return;
            }


            ProcessStartInfo startInfo = new ProcessStartInfo();
            startInfo.FileName = sProg;
            startInfo.Arguments = sParam;
            startInfo.WindowStyle = ProcessWindowStyle.Normal;

            Process process = new Process();
            process.StartInfo = startInfo;
            process.Start();



            xShutdown();
        }

        /// <summary>
        /// Dismissal ends the process the same way as a click, but without starting anything.
        /// </summary>
        private void toast_Dismissed(Windows.UI.Notifications.ToastNotification sender, Windows.UI.Notifications.ToastDismissedEventArgs args)
        {

            xShutdown();
        }

        /// <summary>
        /// A failed toast also ends the process; nothing about the failure is logged.
        /// </summary>
        private void toast_Failed(Windows.UI.Notifications.ToastNotification sender, Windows.UI.Notifications.ToastFailedEventArgs e)
        {

            xShutdown();
        }



        /// <summary>
        /// Closing the window goes through the same shutdown, so the temporary file is removed then
        /// as well.
        /// </summary>
        private void MainWindow_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {

            xShutdown();
        }


        /// <summary>
        /// Removes the picture file first, because ending the process leaves nothing to clean it up
        /// afterwards.
        /// </summary>
        private void xShutdown()
        {
            if (System.IO.File.Exists(Path_Temp))
            {
                System.IO.File.Delete(Path_Temp);
            }

            Process.GetCurrentProcess().Kill();


            Environment.Exit(0);
        }


        /// <summary>
        /// Fired once, 17 seconds after start. It runs the same delete-then-kill steps as xShutdown
        /// inline, so the process ends whether or not the user reacted to the toast.
        /// </summary>
        private void shutdownTimer_Tick(object sender, EventArgs e)
        {



            if (System.IO.File.Exists(Path_Temp))
            {
                System.IO.File.Delete(Path_Temp);
            }

            Process.GetCurrentProcess().Kill();

            Environment.Exit(0);
        }
    }
}
