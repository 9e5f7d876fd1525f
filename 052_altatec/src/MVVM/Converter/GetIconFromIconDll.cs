/*
 * Binding converter that turns an icon name into an image through Icon.GetIcon. Any exception,
 * including one from a non-string value, yields null. Converting back is not supported.
 */
using System;
using System.Windows.Data;
using System.Windows.Media.Imaging;

namespace altatec.MVVM.Converter
{
    public class GetIconFromIconDll : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter,
        System.Globalization.CultureInfo culture)
        {
            try
            {
                return altatec.Style.Icon.GetIcon((string)value);
            }
            catch
            {
                // A null image reaches the binding, which shows nothing.
                BitmapFrame img = null;
                return img;
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter,
        System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
