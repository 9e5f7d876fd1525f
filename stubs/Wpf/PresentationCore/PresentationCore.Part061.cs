// Stand-in types of WPF's PresentationCore for the tests of 061_Terminplanernet under Mono: the types its
// appointment, model and window classes hold in fields or create while loading data (nothing is drawn
// or decoded; a colour keeps its channels, a brush its colour).
namespace System.Windows
{
    public class ContentElement { }
}

namespace System.Windows.Media
{
    public struct Color
    {
        public byte A { get; set; }
        public byte R { get; set; }
        public byte G { get; set; }
        public byte B { get; set; }
        public static Color FromRgb(byte r, byte g, byte b) { return new Color { A = 255, R = r, G = g, B = b }; }
        public static Color FromArgb(byte a, byte r, byte g, byte b) { return new Color { A = a, R = r, G = g, B = b }; }
    }

    public sealed class Colors
    {
        public static Color OrangeRed { get { return Color.FromRgb(0xFF, 0x45, 0x00); } }
    }

    public abstract class Brush { }

    public sealed class SolidColorBrush : Brush
    {
        public SolidColorBrush() { }
        public SolidColorBrush(Color color) { Color = color; }
        public Color Color { get; set; }
    }

    public sealed class Brushes
    {
        public static SolidColorBrush White { get { return new SolidColorBrush(Color.FromRgb(0xFF, 0xFF, 0xFF)); } }
        public static SolidColorBrush Blue { get { return new SolidColorBrush(Color.FromRgb(0x00, 0x00, 0xFF)); } }
        public static SolidColorBrush LightBlue { get { return new SolidColorBrush(Color.FromRgb(0xAD, 0xD8, 0xE6)); } }
        public static SolidColorBrush LightGreen { get { return new SolidColorBrush(Color.FromRgb(0x90, 0xEE, 0x90)); } }
        public static SolidColorBrush Orange { get { return new SolidColorBrush(Color.FromRgb(0xFF, 0xA5, 0x00)); } }
        public static SolidColorBrush Purple { get { return new SolidColorBrush(Color.FromRgb(0x80, 0x00, 0x80)); } }
    }

    /// <summary>A colour given as "#RRGGBB" or "#AARRGGBB".</summary>
    public class BrushConverter : System.ComponentModel.TypeConverter
    {
        public override object ConvertFrom(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            var s = ((string)value).TrimStart('#');
            uint v = Convert.ToUInt32(s, 16);
            byte a = s.Length == 8 ? (byte)(v >> 24) : (byte)255;
            return new SolidColorBrush(Color.FromArgb(a, (byte)(v >> 16), (byte)(v >> 8), (byte)v));
        }
    }

    public class ImageSource { }
    public class GeneralTransform { }
    public class Transform : GeneralTransform { }
    public class RotateTransform : Transform { }
}

namespace System.Windows.Media.Imaging
{
    public class BitmapImage : BitmapSource
    {
        public BitmapImage() { }
        public BitmapImage(Uri uriSource) { }
    }
}
