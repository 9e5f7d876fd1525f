/*
 * Shows address records as pushpins on a map and offers zoom and view-mode buttons. On the first
 * Loaded event, it initializes the helper class and reads addresses joined with their coordinates
 * from a database. It places one numbered pushpin per row, then sets the map view from stored
 * settings. Each pin briefly moves the view to itself, so the final view comes from the settings
 * read after the pins are placed.
 */
using Microsoft.Maps.MapControl.WPF;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows;
using System.Windows.Automation;
using System.Windows.Controls;
using brinoFen;

namespace altatec.geo.net
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        private int YY;
        /// <summary>
        /// Counts Loaded events so that setup runs only once; checked arithmetic throws on overflow
        /// instead of wrapping.
        /// </summary>
        private int AnzahlGeladen;
        public MainWindow()
        {
            base.Loaded += new RoutedEventHandler(this.MainWindow_Loaded);
            this.YY = 0;
            this.AnzahlGeladen = 0;
            InitializeComponent();
            Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("de-DE");
        }

        private void MainWindow_Loaded(object sender, RoutedEventArgs e)
        {
            int num = checked(this.AnzahlGeladen + 1);
            this.AnzahlGeladen = num;
            // Only the first Loaded event loads pins and sets the view; later ones do nothing.
            if (num == 1)
            {
                altatecClass.InitAltatec(true);
                // Must precede the SetView below, because each SetPin call recenters the map on
                // its pin at zoom 13.
                PinsAnzeigen();
                Location center = new Location
                {
                    Latitude = Conversions.ToDouble(altatecClass.getREG("geoLatitude", "51")),
                    Longitude = Conversions.ToDouble(altatecClass.getREG("geoLongitude", "9"))
                };
                myMap.SetView(center, Conversions.ToDouble(altatecClass.getREG("geoZoomLevel", "6,8")), Conversions.ToDouble(altatecClass.getREG("geoHeading", "0")));
            }
        }

        private void PinsAnzeigen()
        {
            ADODB.Recordset recordset = new ADODB.RecordsetClass();
            ADODB.Connection connection = new ADODB.ConnectionClass();
            string text = "";
            int num = 0;
            try
            {
                connection.Open(altatecClass.mySQL_ConnString, "", "", -1);
                text = "SELECT Adressen.ALTATECNummer, Adressen.FB1, Adressen.FB2, adressenzusatz.Latitude, adressenzusatz.Longitude ";
                text += "FROM Adressen INNER JOIN adressenzusatz ON Adressen.ALTATECNummer = adressenzusatz.ALTATECNummer ";
                // The stored text is appended verbatim after the join, so any filter or ordering
                // comes from that setting; if it yields empty text, every joined row is read.
                text += altatecClass.getREG("Geo_Select", "");
                recordset.CursorLocation = ADODB.CursorLocationEnum.adUseClient;
                // Uses a client-side cursor with read-only locking.
                recordset.Open(RuntimeHelpers.GetObjectValue(text), RuntimeHelpers.GetObjectValue(connection), ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly, -1);
                while (!recordset.EOF)
                {
                    // The running count becomes the pin label, so the third row read shows "3".
                    num = checked(num + 1);
                    // Concatenating each field with "" turns it into text before conversion. The
                    // tooltip is the number, a space, then the trimmed "FB1 FB2", so 100, "A" and
                    // "B" give "100 A B".
                    SetPin(Conversions.ToDouble(Operators.ConcatenateObject(recordset.Fields["Latitude"].Value, "")), Conversions.ToDouble(Operators.ConcatenateObject(recordset.Fields["Longitude"].Value, "")), Conversions.ToString(num), Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(recordset.Fields["ALTATECNummer"].Value, " "), Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject(recordset.Fields["FB1"].Value, " "), recordset.Fields["FB2"].Value), "").ToString().Trim())));
                    recordset.MoveNext();
                }
                recordset.Close();
                connection.Close();
            } catch (Exception ex) {
                // Any failure, including a failed conversion, abandons the remaining rows; the
                // error is recorded and cleared at once.
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void SetPin(double latitude, double longitude, string sNummer, string sToolTip)
        {
            try
            {
                Location location = new Location(latitude, longitude);
                // Recenters on every pin at zoom 13; the caller resets the view afterwards.
                myMap.SetView(location, 13.0);
                Microsoft.Maps.MapControl.WPF.Pushpin pushpin = new Microsoft.Maps.MapControl.WPF.Pushpin
                {
                    Content = sNummer,
                    ToolTip = sToolTip
                };
                Microsoft.Maps.MapControl.WPF.MapLayer.SetPosition(pushpin, location);
                myMap.Children.Add(pushpin);
            } catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void btnZoomOut_click(object sender, RoutedEventArgs e)
        {
            // Zoom never goes below 2 here: 3.0 becomes 2.0, while 2.5 stays unchanged. Zooming in
            // has no bound in this class.
            if (myMap.ZoomLevel >= 3.0)
            {
                myMap.ZoomLevel = myMap.ZoomLevel - 1.0;
            }
        }

        private void btnZoomIn_click(object sender, RoutedEventArgs e)
        {
            myMap.ZoomLevel = myMap.ZoomLevel + 1.0;
        }

        private void viewMode_click(object sender, RoutedEventArgs e)
        {
            // Toggles only between road and aerial, with aerial showing labels; any other mode is
            // left unchanged.
            if (Operators.CompareString(myMap.Mode.ToString(), "Microsoft.Maps.MapControl.WPF.RoadMode", false) == 0)
            {
                myMap.Mode = new Microsoft.Maps.MapControl.WPF.AerialMode(true);
            }
            else if (Operators.CompareString(myMap.Mode.ToString(), "Microsoft.Maps.MapControl.WPF.AerialMode", false) == 0)
            {
                myMap.Mode = new Microsoft.Maps.MapControl.WPF.RoadMode();
            }
        }
    }
}
