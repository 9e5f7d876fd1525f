/*
 * Binding converter from a LicenseType to German label text. The converter parameter picks the
 * form: "0" the short title, "1" the list heading, "2" the module heading; any other value, null
 * included, gives the list heading. Device yields device labels; every other LicenseType gets the
 * user labels. ConvertBack maps label text back to a LicenseType.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using altatec.Entities.Lizenzverwaltung;
 
namespace altatec.MVVM.Converter
{
    public class LicenseToStringConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A value that is not a LicenseType throws InvalidCastException here. For example,
            // Device with "2" gives "Gerätebezogene Module:".
            switch ((LicenseType)value)
            {
                case LicenseType.Device:
                    switch((string)parameter)
                    {
                        case "0": return "Gerätebezogen";
                        case "1": return "Geräte:";
                        case "2": return "Gerätebezogene Module:";
                        default: return "Geräte:";
                    }
                case LicenseType.User:
                    switch ((string)parameter)
                    {
                        case "0": return "Benutzerbezogen";
                        case "1": return "Benutzer:";
                        case "2": return "Benutzerbezogene Module:";
                        default: return "Benutzer:";
                    }
            }
            // Reached for LicenseType values other than Device and User, which get the user
            // labels.
            switch ((string)parameter)
            {
                case "0": return "Benutzerbezogen";
                case "1": return "Benutzer:";
                case "2": return "Benutzerbezogene Module:";
                default: return "Benutzer:";
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Only the four strings listed map back; any other string, null included, gives User.
            switch ((string)value)
            {
                case "Gerätebezogen":
                case "Geräte":
                    return LicenseType.Device;
                case "Benutzerbezogen":
                case "Benutzer":
                    return LicenseType.User;
            }
            return LicenseType.User;
        }
    }
}
