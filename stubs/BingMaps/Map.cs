// Stand-in for the Bing Maps WPF control (Microsoft.Maps.MapControl.WPF): Map, Location, Pushpin,
// MapLayer.Position and the road/aerial modes. No map tiles are fetched: the map is a plain panel
// that places its children by the Web Mercator projection of their MapLayer.Position around the
// view's centre at the view's zoom level (256 pixels for the world at level 0).
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Microsoft.Maps.MapControl.WPF
{
    /// <summary>A point on the earth in degrees.</summary>
    public class Location
    {
        public Location() { }
        public Location(double latitude, double longitude) { Latitude = latitude; Longitude = longitude; }
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public override string ToString() => Latitude.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + Longitude.ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    /// <summary>How the map is drawn; ToString gives the type name.</summary>
    public abstract class MapMode { }
    public class RoadMode : MapMode { }
    public class AerialMode : MapMode
    {
        public AerialMode() { }
        public AerialMode(bool labels) { Labels = labels; }
        public bool Labels { get; set; }
    }

    /// <summary>Attached position of a map child.</summary>
    public static class MapLayer
    {
        public static readonly DependencyProperty PositionProperty = DependencyProperty.RegisterAttached(
            "Position", typeof(Location), typeof(MapLayer),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.AffectsParentArrange));

        public static void SetPosition(DependencyObject element, Location position) => element.SetValue(PositionProperty, position);
        public static Location GetPosition(DependencyObject element) => (Location)element.GetValue(PositionProperty);
    }

    /// <summary>A marker with its label as content.</summary>
    public class Pushpin : ContentControl
    {
        public Pushpin()
        {
            Background = Brushes.OrangeRed;
            Foreground = Brushes.White;
            Padding = new Thickness(4, 1, 4, 1);
        }
    }

    /// <summary>The map: a panel whose children stand at their MapLayer.Position.</summary>
    public class Map : Panel
    {
        public static readonly DependencyProperty CenterProperty = DependencyProperty.Register(
            "Center", typeof(Location), typeof(Map), new FrameworkPropertyMetadata(new Location(0, 0), FrameworkPropertyMetadataOptions.AffectsArrange));
        public static readonly DependencyProperty ZoomLevelProperty = DependencyProperty.Register(
            "ZoomLevel", typeof(double), typeof(Map), new FrameworkPropertyMetadata(1.0, FrameworkPropertyMetadataOptions.AffectsArrange));
        public static readonly DependencyProperty HeadingProperty = DependencyProperty.Register(
            "Heading", typeof(double), typeof(Map), new FrameworkPropertyMetadata(0.0, FrameworkPropertyMetadataOptions.AffectsArrange));

        public Map()
        {
            Background = Brushes.LightSteelBlue;
            ClipToBounds = true;
        }

        public Location Center { get => (Location)GetValue(CenterProperty); set => SetValue(CenterProperty, value); }

        /// <summary>Zoom level, kept between 1 and 21.</summary>
        public double ZoomLevel
        {
            get => (double)GetValue(ZoomLevelProperty);
            set => SetValue(ZoomLevelProperty, Math.Max(1.0, Math.Min(21.0, value)));
        }

        public double Heading { get => (double)GetValue(HeadingProperty); set => SetValue(HeadingProperty, value); }

        public MapMode Mode { get; set; } = new RoadMode();

        public void SetView(Location center, double zoomLevel) => SetView(center, zoomLevel, Heading);

        public void SetView(Location center, double zoomLevel, double heading)
        {
            Center = center;
            ZoomLevel = zoomLevel;
            Heading = heading;
        }

        // World pixel of a location at the current zoom level (Web Mercator).
        private Point LocationToWorld(Location l)
        {
            double size = 256.0 * Math.Pow(2.0, ZoomLevel);
            double lat = Math.Max(-85.05112878, Math.Min(85.05112878, l.Latitude)) * Math.PI / 180.0;
            double x = (l.Longitude + 180.0) / 360.0 * size;
            double y = (1.0 - Math.Log(Math.Tan(lat) + 1.0 / Math.Cos(lat)) / Math.PI) / 2.0 * size;
            return new Point(x, y);
        }

        protected override Size MeasureOverride(Size availableSize)
        {
            foreach (UIElement child in InternalChildren) child.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
            return new Size(double.IsInfinity(availableSize.Width) ? 0 : availableSize.Width,
                            double.IsInfinity(availableSize.Height) ? 0 : availableSize.Height);
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            foreach (UIElement child in InternalChildren)
            {
                Location l = MapLayer.GetPosition(child);
                if (l == null) { child.Arrange(new Rect(finalSize)); continue; }
                Point c = LocationToWorld(Center), p = LocationToWorld(l);
                Vector v = p - c;
                double a = -Heading * Math.PI / 180.0;
                double x = finalSize.Width / 2 + v.X * Math.Cos(a) - v.Y * Math.Sin(a);
                double y = finalSize.Height / 2 + v.X * Math.Sin(a) + v.Y * Math.Cos(a);
                Size s = child.DesiredSize;
                // The pin's point is its bottom centre.
                child.Arrange(new Rect(new Point(x - s.Width / 2, y - s.Height), s));
            }
            return finalSize;
        }
    }
}
