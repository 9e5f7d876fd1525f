// Stands in for Telerik UI for WPF (StyleManager, themes, Windows8Palette), which is not served here.
// The theme classes carry no theme resources: StyleManager keeps the chosen theme per element and for the application.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    [TypeConverter(typeof(ThemeConverter))]
    public class Theme
    {
        public virtual string Name => GetType().Name.EndsWith("Theme") ? GetType().Name.Substring(0, GetType().Name.Length - 5) : GetType().Name;
        public override string ToString() => Name;
    }

    public class Windows8Theme : Theme { }
    public class Office_BlueTheme : Theme { }
    public class Office_BlackTheme : Theme { }

    /// <summary>Turns a theme name such as "Windows8" or "Office_Blue" into its theme object.</summary>
    public class ThemeConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) => sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var name = value as string;
            if (name == null) return base.ConvertFrom(context, culture, value);
            if (name.Length == 0) return null;
            var type = typeof(Theme).Assembly.GetType("Telerik.Windows.Controls." + name + "Theme", false, true)
                       ?? typeof(Theme).Assembly.GetType("Telerik.Windows.Controls." + name, false, true);
            if (type == null || !typeof(Theme).IsAssignableFrom(type))
                throw new FormatException("Unknown theme: " + name);
            return Activator.CreateInstance(type);
        }
    }

    public static class StyleManager
    {
        public static readonly DependencyProperty ThemeProperty = DependencyProperty.RegisterAttached(
            "Theme", typeof(Theme), typeof(StyleManager), new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.Inherits));

        public static Theme GetTheme(DependencyObject element) => (Theme)element.GetValue(ThemeProperty);
        public static void SetTheme(DependencyObject element, Theme value) => element.SetValue(ThemeProperty, value);

        /// <summary>The theme of every element that sets none of its own.</summary>
        public static Theme ApplicationTheme { get; set; }
    }

    /// <summary>The colours and fonts of the Windows8 theme; one shared palette for the process.</summary>
    public class Windows8Palette : DependencyObject
    {
        public static Windows8Palette Palette { get; } = new Windows8Palette();

        public Color MainColor { get; set; } = Colors.White;
        public Color AccentColor { get; set; } = Color.FromRgb(0x25, 0xA0, 0xDA);
        public Color BasicColor { get; set; } = Colors.LightGray;
        public Color StrongColor { get; set; } = Colors.DimGray;
        public Color MarkerColor { get; set; } = Colors.Black;
        public Color ValidationColor { get; set; } = Colors.Red;
        public double FontSize { get; set; } = 12;
        public double FontSizeL { get; set; } = 14;
        public FontFamily FontFamily { get; set; } = new FontFamily("Segoe UI");
        public FontFamily FontFamilyStrong { get; set; } = new FontFamily("Segoe UI Semibold");
    }
}
