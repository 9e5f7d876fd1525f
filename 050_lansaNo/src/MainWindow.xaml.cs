/*
 * Speaks the text in a text box through a SpeechSynthesizer and lets the user choose a voice,
 * volume and rate, and pause, resume or stop the output. On load it restores the window bounds,
 * voice, volume and rate from user settings, and the last text through Interaction.GetSetting. It
 * then starts a half-second DispatcherTimer whose tick calls speack, so the text is spoken once
 * shortly after start. Moving the volume or rate slider cancels the current output and restarts
 * that timer, so the text is spoken again from the beginning with the new value. The synthesizer's
 * SpeakStarted and SpeakCompleted events switch the buttons, and closing the window saves the
 * settings and ends the process.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

using System.Speech.Synthesis;
using System.Speech;
using altatec.Style;

namespace lansaNo
{
    /// <summary>
    /// Interaktionslogik für MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        #region "MS Designer Generierter Bereich"

        private SpeechSynthesizer _p_objSynth;

        /// <summary>
        /// The setter detaches both handlers from the previous synthesizer before it stores the new
        /// one, then attaches them to the new one, so only the current instance drives the button
        /// state; assigning null leaves no handlers attached.
        /// </summary>
        private SpeechSynthesizer p_objSynth
        {
            get
            {
                return _p_objSynth;
            }
            set
            {
                if (_p_objSynth != null)
                {
                    _p_objSynth.SpeakStarted -= p_objSynth_SpeakStarted;
                    _p_objSynth.SpeakCompleted -= p_objSynth_SpeakCompleted;
                }
                _p_objSynth = value;
                if (_p_objSynth != null)
                {
                    _p_objSynth.SpeakStarted += p_objSynth_SpeakStarted;
                    _p_objSynth.SpeakCompleted += p_objSynth_SpeakCompleted;
                }
            }
        }
        #endregion

        #region "Ereignisprozeduren"

        public MainWindow()
        {
            this.Closing += MainWindow_Closing;
            this.Loaded += Window_Loaded;


            // Both objects are created before InitializeComponent, and startphase starts as true
            // so the slider ValueChanged handlers ignore values set from XAML and in
            // Window_Loaded.
            p_objSynth = new SpeechSynthesizer();
            startTimer = new System.Windows.Threading.DispatcherTimer();
            startphase = true;


            InitializeComponent();
        }

        private void MainWindow_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // SelectedItem is null when no voice is selected; the slider values are rounded, so a
            // volume of 72.6 is saved as 73.
            My.MySettingsProperty.Settings.VoiceType = (string)cmbInstalled.SelectedItem;
            My.MySettingsProperty.Settings.Voicelevel = (int)Math.Round(btnVolume.Value);
            My.MySettingsProperty.Settings.VoiceSpeed = (int)Math.Round(btnRate.Value);

            //Windows Größe und Position setzen

            My.MySettingsProperty.Settings.WindowTop = this.Top;
            My.MySettingsProperty.Settings.WindowLeft = this.Left;
            My.MySettingsProperty.Settings.WindowHeight = this.Height;
            My.MySettingsProperty.Settings.WindowWidth = this.Width;


            My.MySettingsProperty.Settings.Save();

            // Pending speech is cancelled before Environment.Exit ends the whole process.
            p_objSynth.SpeakAsyncCancelAll();
            Environment.Exit(0);

        }

        /// <summary>
        /// Startet die das Laden der Anwendung
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void Window_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // The window stays hidden while its saved bounds and controls are restored.
            this.Visibility = System.Windows.Visibility.Hidden;

            // -1 is the settings default for these values, so on a first start the XAML position
            // and size are kept; & evaluates both comparisons.
            if (My.MySettingsProperty.Settings.WindowLeft != -1 & My.MySettingsProperty.Settings.WindowTop != -1)
            {
                Left = My.MySettingsProperty.Settings.WindowLeft;
                Top = My.MySettingsProperty.Settings.WindowTop;
            }

            // Größe setzen
            if (My.MySettingsProperty.Settings.WindowHeight != -1 & My.MySettingsProperty.Settings.WindowWidth != -1)
            {
                this.Height = My.MySettingsProperty.Settings.WindowHeight;
                this.Width = My.MySettingsProperty.Settings.WindowWidth;
            }


            var installedVoices = p_objSynth.GetInstalledVoices();

            var voiceInfo = installedVoices[0].VoiceInfo;

            foreach (var installedVoice in installedVoices)
            {
                voiceInfo = installedVoice.VoiceInfo;


                // Voice names are added in the order GetInstalledVoices returns them; the saved
                // VoiceType is then selected by matching this text.
                cmbInstalled.Items.Add(voiceInfo.Name.ToString());
            }

            // Stimmlautstärke einstellen
            btnVolume.Value = My.MySettingsProperty.Settings.Voicelevel;

            // Stimmlänge einstellen
            btnRate.Value = My.MySettingsProperty.Settings.VoiceSpeed;

            // gespeicherte Stimme einstellen
            cmbInstalled.SelectedItem = My.MySettingsProperty.Settings.VoiceType.ToString();

            // letzten Text anzeigen
            this.txtEingabe.Text = Microsoft.VisualBasic.Interaction.GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "SpeechText", "");


            // From here on, every Start of this timer leads to one speack call about 0.5 seconds
            // later.
            startTimer.Interval = TimeSpan.FromSeconds(0.5);

            startTimer.Tick += new EventHandler((sender1, e1) => speack());

            startTimer.Start();

            // Set only after the sliders received their saved values, so those assignments did not
            // cancel anything or restart the timer.
            startphase = false;



            this.Visibility = System.Windows.Visibility.Visible;
        }


        /// <summary>
        /// Startet die Sprachausgabe
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnStart_Click(object sender, EventArgs e)
        {
            btnStart.IsEnabled = false;
            btnStopp.IsEnabled = true;

            speack();

        }

        private System.Windows.Threading.DispatcherTimer startTimer;
        private object startphase;

        /// <summary>
        /// Applies the current slider values and the voice shown in the combo box, then queues the
        /// whole text asynchronously. Any exception, for example from SelectVoice with a name that
        /// is not installed, is swallowed before startTimer.Stop, so the timer keeps ticking and
        /// tries again every half second.
        /// </summary>
        private void speack()
        {
            try
            {
                p_objSynth.Volume = (int)Math.Round(btnVolume.Value);
                p_objSynth.Rate = Convert.ToInt32(Math.Round(btnRate.Value));
                p_objSynth.SelectVoice(cmbInstalled.Text);

                p_objSynth.SpeakAsync(txtEingabe.Text);

                //nach dem ersten Ansprechen den Timer beenden
                startTimer.Stop();
            }
            catch (Exception ex)
            {

            }


        }
        /// <summary>
        /// ändert die Lautstärke
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnVolume_ValueChanged(System.Object sender, System.EventArgs e)
        {

            try
            {

                // startphase holds a boxed bool, and Equals compares the value, so this is true
                // only after Window_Loaded has finished.
                if (Equals(startphase, false))
                {
                    // The output is cancelled rather than adjusted, and the restarted timer speaks
                    // the full text again with the new volume.
                    p_objSynth.SpeakAsyncCancelAll();
                    p_objSynth.Volume = (int)Math.Round(btnVolume.Value);


                    startTimer.Start();
                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Ändert       die Rate
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnRate_ValueChanged(System.Object sender, System.EventArgs e)
        {

            try
            {

                if (Equals(startphase, false))
                {
                    // Same pattern as the volume handler: the new rate applies only when the timer
                    // re-speaks the text from the start.
                    p_objSynth.Rate = Convert.ToInt32(Math.Round(btnRate.Value));
                    p_objSynth.SpeakAsyncCancelAll();


                    startTimer.Start();
                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Stoppt die Sprachausgabe
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void Stopp_Ausgabe(System.Object sender, System.EventArgs e)
        {

            // Only the output is cancelled here; the button state is left to the synthesizer event
            // handlers.
            p_objSynth.SpeakAsyncCancelAll();
        }

        /// <summary>
        /// Beendet das Programm
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void Beenden_Speichern(System.Object sender, System.Windows.RoutedEventArgs e)
        {
            // Close raises MainWindow_Closing, which saves the settings and exits.
            this.Close();
        }

        private void btnPauseWeiter_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // The caption of txtPause holds the toggle state: "Pause" means output is running, so
            // this click pauses it, and Stop is disabled until output resumes.
            if (txtPause.Text == "Pause")
            {
                btnStopp.IsEnabled = false;
                imgPause.Source = (ImageSource)altatec.Style.Icon.GetIcon("Play");
                txtPause.Text = "Weiter";

                p_objSynth.Pause();



            }
            else
            {
                btnStopp.IsEnabled = true;
                imgPause.Source = (ImageSource)altatec.Style.Icon.GetIcon("Pause");
                txtPause.Text = "Pause";

                p_objSynth.Resume();
            }
        }

        #region "Sunmms Ereignisse"

        /// <summary>
        /// Runs when queued output ends or is cancelled, returning the buttons to the idle state so
        /// Start can be used again.
        /// </summary>
        private void p_objSynth_SpeakCompleted(object sender, SpeakCompletedEventArgs e)
        {

            btnStart.IsEnabled = true;
            btnStopp.IsEnabled = false;
            btnPauseWeiter.IsEnabled = false;
        }


        /// <summary>
        /// Buttons deaktivieren
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void p_objSynth_SpeakStarted(object sender, SpeakStartedEventArgs e)
        {

            // Mirrors btnStart_Click, and also covers output started by the timer, where no button
            // was pressed.
            btnStart.IsEnabled = false;
            btnStopp.IsEnabled = true;
            btnPauseWeiter.IsEnabled = true;
        }
        #endregion
        #endregion


    }
}
