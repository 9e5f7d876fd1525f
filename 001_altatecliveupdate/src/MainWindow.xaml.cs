/*
 * Downloads an update installer chosen by the first command-line argument into an Updates folder
 * under a directory read from the current user's registry, shows progress and transfer rate, then
 * starts the downloaded file. Window_Loaded checks the argument, picks the remote and local file
 * names and calls Download, which wires the WebClient events, starts the stopwatch and begins an
 * asynchronous download. The progress handler updates the bar and the text, and the abort button
 * cancels the download and sets bAbort. The completion handler uses bError and bAbort to decide
 * whether to launch the file, report the cancellation or delete the partial file and report the
 * error, and it closes the window in every case.
 */
namespace altatec.liveupdate
{
    using System;
    using System.Windows;
    using System.Net;
    using System.ComponentModel;

    using System.Windows.Input;
    using System.Diagnostics;
    using Microsoft.Win32;
    using System.IO;


    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary> 
    public partial class MainWindow : Window
    {
        private String fileName = "ALTATEC_Update_Beta.exe";
        private String filePath = "http://updates.example/ftp/UpdateAktuell/";
        /// <summary>
        /// This runs before the constructor, so if FromRegistry throws, the window cannot be
        /// created. The stored path is joined without adding a separator: "D:\Prog\" gives
        /// "D:\Prog\Updates\".
        /// </summary>
        private String localFilePath = FromRegistry("Pfad_Programm", "C:\\") + "Updates" + "\\";
        /// <summary>
        /// Set in Window_Loaded. It includes the short date, so a download on another day gets a
        /// new file name.
        /// </summary>
        private String localFileName = String.Empty;
        private Boolean bError = false;
        private Boolean bAbort = false;
        private Stopwatch start = new Stopwatch();
        /// <summary>
        /// Subtracted from BytesReceived in the rate calculation. At 0, the rate is the average
        /// since the stopwatch started.
        /// </summary>
        private double zwischenmenge = 0;

        private WebClient client = new WebClient();
        


        public MainWindow()
        {
            InitializeComponent();
          
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            btnAbort.Visibility = Visibility.Hidden;

            //Überprüfen ob Unterordner Updates noch existiert -> Anlegen...
            if (!Directory.Exists(localFilePath)) Directory.CreateDirectory(localFilePath);

           // Index 0 is the executable itself, so the mode is in cArgs[1]. ToLower makes the
           // comparison case-insensitive.
           string[] cArgs = Environment.GetCommandLineArgs();
           if (cArgs.Length > 1)
           {
               if (cArgs[1].ToLower() == "update") //aufruf mit update - stable version
               {
                   fileName = "ALTATEC_Update.exe";
                   localFileName = "ALTATEC_Update" + "_" + DateTime.Now.ToShortDateString() + ".exe";
               }
               else if (cArgs[1].ToLower() == "updatebeta") //aufruf mit updatebeta
               {
                   fileName = "ALTATEC_Update_Beta.exe";
                   localFileName = "ALTATEC_Update_Beta" + "_" + DateTime.Now.ToShortDateString() + ".exe";
               }
               else //sonst Abbruch
               {
                   MessageBox.Show("Falscher Aufruf. Programm wird beendet!", "Fehler", MessageBoxButton.OK, MessageBoxImage.Error);
                   this.Close();
                   return;
               }
               
            // Only the two recognised modes get here, because the else branch returns first.
            Download();
           }
           else
           {
               MessageBox.Show("Falscher Aufruf. Programm wird beendet!", "Fehler", MessageBoxButton.OK, MessageBoxImage.Error);
               this.Close();
           }
        }

        private void client_DownloadFileCompleted(object sender, System.ComponentModel.AsyncCompletedEventArgs e)
        {
            // An error that arrives after the user aborted is not counted as a failure, so it
            // takes the cancellation message path instead.
            if (e.Error != null && !bAbort) bError = true;

            if (!bError)
            {
                if (!bAbort)
                {

                    start.Stop();
                    String msg = "Download erfolgreich ausgeführt!"
                                + "\nDas ALTATEC-Update wurde unter " + localFilePath + localFileName + " gespeichert"
                                + "\nund wird nun gestartet!";

                    MessageBox.Show(msg, "Information", MessageBoxButton.OK, MessageBoxImage.Information);

                    Process.Start(localFilePath + localFileName);
                }else
                {
                    MessageBox.Show("Download wurde abgebrochen!", "Information", MessageBoxButton.OK, MessageBoxImage.Information);
                   
                }

            }
            else
            {
                // Removes the partial file so a failed download does not stay in the Updates
                // folder.
                if (File.Exists(localFilePath + localFileName)) File.Delete(localFilePath + localFileName);
                MessageBox.Show("Download fehlgeschlagen!\n" + e.Error.Message, "Fehler", MessageBoxButton.OK, MessageBoxImage.Error);
            }

            // The window closes after success, cancellation or failure, which ends the updater.
            this.Close();
        }



        private void Download()
        {
            client.DownloadProgressChanged += new DownloadProgressChangedEventHandler(client_DownloadProgressChanged);

            client.DownloadFileCompleted += new AsyncCompletedEventHandler(client_DownloadFileCompleted);


            start.Start();

            // The download is asynchronous, so the window stays responsive; WebClient raises its
            // events on the UI thread, which lets the handlers touch controls directly.
            client.DownloadFileAsync(new Uri(filePath + fileName), localFilePath + localFileName);


        }

        private void client_DownloadProgressChanged(object sender, DownloadProgressChangedEventArgs e)
        {
            pgbProgress.Value = e.ProgressPercentage;

            // The rate is rounded to whole KB/s. For example, 8,192,000 bytes after 4000 ms is
            // 8000 KB / 4 s = 2000 KB/s, which is above 999 and so is shown as 1.95 MB/s.
            double speed = Math.Round(((e.BytesReceived - (zwischenmenge)) / 1024d / ((start.ElapsedMilliseconds) / 1000d)));

            // The abort button appears only once the first progress event has arrived.
            btnAbort.Visibility = Visibility.Visible;

            String einheit;

            if (speed > 999)
            {
                speed = Math.Round((speed / 1024), 2);
                einheit = speed.ToString("0.00") + " MB/s";
            }
            else
            {
                einheit = speed.ToString("0.00") + " KB/s";
            }

            // Shows the total and received sizes in MB with two decimals, followed by the rate
            // string built above.
            tblProgress.Text = Math.Round((double.Parse(e.TotalBytesToReceive + "") / 1024d / 1024d), 2).ToString("0.00") + " MB von " + Math.Round((double.Parse(e.BytesReceived + "") / 1024d / 1024d), 2).ToString("0.00") + " MB    @" + einheit;

        }


        /// <summary>
        /// Reads a named value under a fixed key in HKEY_CURRENT_USER. It returns null when the
        /// value is absent, and throws ArgumentNullException when key is null or the registry key
        /// does not exist.
        /// </summary>
        public static string FromRegistry(string key, string SubKey)
        {
            if (key != null)
            {
                String altatecReg = "Software\\VB and VBA Program Settings\\Lantelix EDV - Dienstleistungen\\ALTATEC\\";

                RegistryKey rk_Altatec = Registry.CurrentUser.OpenSubKey(altatecReg);

                if (rk_Altatec != null)
                {
                    return rk_Altatec.GetValue(key) == null ? null : rk_Altatec.GetValue(key).ToString();
                }
                else
                {
                    throw new ArgumentNullException("altatecReg");
                }
            }
            else
            {
                throw new ArgumentNullException("key");
            }
           
        }

        private void Window_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            
            // DragMove lets the borderless window be moved by dragging it. It needs the left
            // button held, which this event guarantees.
            this.DragMove();
            
        }

        private void btnAbort_Click(object sender, RoutedEventArgs e)
        {
            // The completion event is posted to the UI thread and runs after this handler returns,
            // so it sees bAbort already set.
            client.CancelAsync();
            bAbort = true;
        }

    }
}
