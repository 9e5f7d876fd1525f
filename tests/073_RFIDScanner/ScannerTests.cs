using System;
using System.IO.Ports;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Controls;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using RFIDReader;
using Xunit;

namespace RFID_Scanner.Tests
{
    /// <summary>
    /// The scanner's job, MainWindow.Read as its timer runs it: a badge ID from the reader is looked up in
    /// s_user (BarCode, BarCode2) on MariaDB, the reader is answered 1 (login), 2 (the same user again:
    /// logout) or 0 (unknown badge), and RFID_Anwender, RFID_Anwender2 and RFID_Locked are set. The window
    /// is made without its XAML (no WPF here); its port is opened as MainWindow_Loaded opens it, on the line
    /// of the reader stand-in. Users and badges carry the process id.
    /// </summary>
    public class ScannerTests : IDisposable
    {
        private static readonly string Tag = "rfid" + System.Diagnostics.Process.GetCurrentProcess().Id;
        private readonly RfidReader reader = new RfidReader();
        private readonly SerialPort port;
        private readonly MainWindow window;

        public ScannerTests()
        {
            brinoFen.altatecClass.DatenLaden();
            Exec("INSERT INTO s_user (Username, BarCode, BarCode2, AnwenderInaktiv) VALUES (@p0, @p1, @p2, 0)", Tag + " Anna", Tag + "A", "");
            Exec("INSERT INTO s_user (Username, BarCode, BarCode2, AnwenderInaktiv) VALUES (@p0, @p1, @p2, 0)", Tag + " Bernd", "", Tag + "B2");

            port = new SerialPort { PortName = reader.PortName, BaudRate = 9600, DataBits = 8, ReadTimeout = 500, WriteTimeout = 500 };
            reader.Open(port);
            typeof(MainWindow).GetField("serialPort1", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, port);

            window = (MainWindow)FormatterServices.GetUninitializedObject(typeof(MainWindow));
            Set(window, "mAnwender", "");
            Set(window, "txtLetzteID", new TextBox());
            Set(window, "lstList1", new ListBox());
        }

        public void Dispose()
        {
            port.Close();
            reader.Dispose();
            Exec("DELETE FROM s_user WHERE Username LIKE @p0", Tag + " %");
        }

        private static void Set(object o, string field, object value)
        {
            o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, value);
        }

        private static void Exec(string sql, params object[] values)
        {
            using (var conn = new MySqlConnection(brinoFen.altatecClass.getDBConn()))
            using (var cmd = new MySqlCommand(sql, conn))
            {
                for (int i = 0; i < values.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, values[i]);
                conn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        private static string Reg(string key)
        {
            return Interaction.GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", key, "<none>");
        }

        /// <summary>The reader sends the badge; the window's timer reads every 100 ms until the line has come in.</summary>
        private char? Badge(string id)
        {
            reader.Scan(id);
            char? answer = null;
            for (int tick = 0; answer == null && tick < 20; tick++)
            {
                window.Read();
                answer = reader.ReadAnswer(100);
            }
            return answer;
        }

        [Fact]
        public void Badge_LogsInTheUser_TheSameBadgeAgainLogsOut()
        {
            Assert.Equal('1', Badge(Tag + "A"));
            Assert.Equal(Tag + " Anna", Reg("RFID_Anwender"));
            Assert.Equal(Tag + " Anna", Reg("RFID_Anwender2"));
            Assert.Equal("0", Reg("RFID_Locked"));

            Assert.Equal('2', Badge(Tag + "A"));
            Assert.Equal("", Reg("RFID_Anwender"));
            Assert.Equal(Tag + " Anna", Reg("RFID_Anwender2"));
            Assert.Equal("1", Reg("RFID_Locked"));
        }

        [Fact]
        public void OtherUsersBadge_LogsThemIn_UnknownBadgeLocks()
        {
            Assert.Equal('1', Badge(Tag + "A"));
            // Bernd's second badge (BarCode2) while Anna is logged in: Bernd is logged in.
            Assert.Equal('1', Badge(Tag + "B2"));
            Assert.Equal(Tag + " Bernd", Reg("RFID_Anwender"));
            Assert.Equal("0", Reg("RFID_Locked"));

            Assert.Equal('0', Badge(Tag + "X"));
            Assert.Equal("", Reg("RFID_Anwender"));
            Assert.Equal("", Reg("RFID_Anwender2"));
            Assert.Equal("1", Reg("RFID_Locked"));
            var list = (ListBox)typeof(MainWindow).GetField("lstList1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(window);
            Assert.Equal(4, list.Items.Count);
        }
    }
}
