/*
 * Connects to an RFID reader on a serial port and reacts to each scanned ID. On load, a port name
 * is chosen from console input or a stored setting, the port is opened at 9600 baud, and a 100 ms
 * DispatcherTimer starts polling it through Read. Read splits the received text into lines and
 * passes each non-blank line to MakeLog. MakeLog looks up the user for the ID, adds rows to the
 * list, sends a one-character reply to the reader and writes the user and lock state through
 * WriteReg. mAnwender keeps the active user between scans, and on closing the port name is written
 * back under the key that Loaded reads.
 */
using RFID_Scanner.My;
using System;
using System.ComponentModel;
using System.IO.Ports;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace RFID_Scanner
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class MainWindow : System.Windows.Window
    {
        /// <summary>
        /// Row object shown in lstList1. Time1 holds the scan time, Id1 the scanned ID, and
        /// Anwender1 either the looked-up name or a notice text.
        /// </summary>
        public class EmployeeInformation
        {
            string _Time1;

            public string Time1
            {
                get
                {
                    return _Time1;
                }
                set
                {
                    _Time1 = value;
                }
            }

            string _Id1;

            public string Id1
            {
                get
                {
                    return _Id1;
                }
                set
                {
                    _Id1 = value;
                }
            }

            string _Anwender1;

            public string Anwender1
            {
                get
                {
                    return _Anwender1;
                }
                set
                {
                    _Anwender1 = value;
                }
            }
        }

        /// <summary>
        /// Created only when a port name is present; each tick calls Read.
        /// </summary>
        private DispatcherTimer dpTimer;
        /// <summary>
        /// Static, so it is shared by every window instance. It stays null until Loaded opens a
        /// port.
        /// </summary>
        private static SerialPort serialPort1;
        /// <summary>
        /// Name of the user currently switched on, with "" meaning none. MakeLog compares each new
        /// scan against it to toggle that user on or off.
        /// </summary>
        private string mAnwender;
        /// <summary>
        /// Holds received text across ticks, so a line split over two reads is kept until its
        /// NewLine arrives.
        /// </summary>
        private string mBuffer = "";

        public MainWindow()
        {
            Loaded += MainWindow_Loaded;
            Closing += MainWindow_Closing;
            mAnwender = "";
            InitializeComponent();
        }

        private void MainWindow_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                brinoFen.altatecClass.DatenLaden();
                var strPort = brinoFen.altatecClass.getREG("RFID_Scanner_COM_Port", "");
                // Also fills cmbComPort with the available ports.
                strPort = SetPortName(strPort);
                cmbComPort.Text = strPort;
                // With an empty name no port is opened and no timer is started, so Read never
                // runs.
                if (strPort.Trim() != "")
                {
                    serialPort1 = new SerialPort
                    { PortName = strPort, BaudRate = 9600, DataBits = 8, ReadTimeout = 500, WriteTimeout = 500 };
                    // If Open throws, the catch skips creating the timer, so no polling happens.
                    serialPort1.Open();
                    dpTimer = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(100) };
                    dpTimer.Tick += (a0, a1) => Read();
                    dpTimer.Start();
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Runs on the UI thread every 100 ms. Received data is collected without blocking and
        /// one complete line is taken per tick; an idle reader does not stall the window.
        /// </summary>
        public void Read()
        {
            try
            {
                mBuffer += serialPort1.ReadExisting();
                // Example: with mBuffer "ABC\nDE" and NewLine "\n", iEnd is 3, id becomes "ABC"
                // and "DE" is kept.
                int iEnd = mBuffer.IndexOf(serialPort1.NewLine, StringComparison.Ordinal);
                if (iEnd < 0)
                    return;
                string id = mBuffer.Substring(0, iEnd);
                // Only one line is taken per tick; any further complete lines wait for later
                // ticks.
                mBuffer = mBuffer.Substring(iEnd + serialPort1.NewLine.Length);
                if (id.Trim() != "")
                {
                    txtLetzteID.Text = id.Trim();
                    MakeLog(id.Trim());
                }
            }
            catch (Exception ex)
            {
            }
        }

        private void MakeLog(string sLogMessages)
        {
            try
            {
                var sAnwender = brinoFen.altatecClass.getAnwenderFromRFID(sLogMessages);
                // An unknown ID adds two rows, the second being a follow-up notice.
                if (sAnwender == "")
                {
                    lstList1.Items.Add(new EmployeeInformation
                    { Time1 = Conversions.ToString(DateAndTime.Now), Id1 = sLogMessages, Anwender1 = "Unbekannte RFID" });
                    lstList1.Items.Add(new EmployeeInformation
                    { Time1 = "", Id1 = "", Anwender1 = "Bitte im Personalstamm anlegen" });
                }
                else
                    lstList1.Items.Add(new EmployeeInformation
                    { Time1 = Conversions.ToString(DateAndTime.Now), Id1 = sLogMessages, Anwender1 = sAnwender });
                // Keeps the newest row visible.
                lstList1.ScrollIntoView(lstList1.Items[lstList1.Items.Count - 1]);
                if (sAnwender.Trim() == "")
                {
                    // Unknown ID: sends "0", clears the active user and sets RFID_Locked to "1". A
                    // name made only of spaces also takes this branch.
                    serialPort1.Write("0");
                    mAnwender = "";
                    brinoFen.altatecClass.WriteReg("RFID_Anwender", "");
                    brinoFen.altatecClass.WriteReg("RFID_Anwender2", "");
                    brinoFen.altatecClass.WriteReg("RFID_Locked", "1");
                }
                else
                {
                    // Example: scanning A with mAnwender "" sends "1" and unlocks. Scanning A
                    // again sends "2" and locks. Scanning B while A is active sends "1" and
                    // switches to B.
                    if (mAnwender != sAnwender)
                    {
                        serialPort1.Write("1");
                        mAnwender = sAnwender;
                        brinoFen.altatecClass.WriteReg("RFID_Anwender", sAnwender);
                        brinoFen.altatecClass.WriteReg("RFID_Locked", "0");
                    }
                    else
                    {
                        serialPort1.Write("2");
                        mAnwender = "";
                        brinoFen.altatecClass.WriteReg("RFID_Anwender", "");
                        brinoFen.altatecClass.WriteReg("RFID_Locked", "1");
                    }

                    // Gets the scanned name even when signing off, while RFID_Anwender is cleared.
                    brinoFen.altatecClass.WriteReg("RFID_Anwender2", sAnwender);
                }
            }
            catch (Exception ex)
            {
            }
        }

        public string SetPortName(string defaultPortName)
        {
            var portName = "";
            try
            {
                Console.WriteLine("Available Ports:");
                string[] coms = SerialPort.GetPortNames();
                for (int intCom = 0, loopTo = coms.Length - 1; intCom <= loopTo; intCom++)
                {
                    string s = coms[intCom];
                    cmbComPort.Items.Add(s);
                }

                // A null or non-"com" answer falls back to the stored value. The check ignores
                // case, so "COM3" is accepted.
                portName = Console.ReadLine();
                if (string.IsNullOrEmpty(portName) ||
                    !portName.ToLower().StartsWith("com"))
                    portName = defaultPortName;
            }
            catch (Exception ex)
            {
            }

            // If an exception is thrown first, "" is returned and Loaded opens nothing.
            return portName;
        }

        private void MainWindow_Closing(object sender, CancelEventArgs e)
        {
            try
            {
                // The selected or typed port becomes the default on the next start.
                brinoFen.altatecClass.WriteReg("RFID_Scanner_COM_Port", cmbComPort.Text);
            }
            catch (Exception ex)
            {
            }
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Clipboard.Clear();
                Clipboard.SetText(txtLetzteID.Text);
            }
            catch (Exception ex)
            {
            }
        }
    }
}
