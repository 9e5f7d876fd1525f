/*
 * Static helper with converter-shaped signatures that maps "Mr" to the salutation for de-DE, en-GB
 * or fr-FR. For example, "Mr" with en-US gives null.
 */
using System;
using System.Globalization;
using System.Windows.Markup;

namespace altatec.MVVM.Converter
{
    public static class LanguageConverter
    {
        public static string Convert(object value, Type targetType,
           object parameter, CultureInfo culture)
        {
            // A null value throws NullReferenceException here.
            switch (value.ToString())
            {
                case "Mr":
                    switch (culture.Name)
                    {
                        case "de-DE": return "Herr";
                        case "en-GB": return "Mr";
                        case "fr-FR": return "Monsieur";
                    }
                    break;
            }

            return null;
        }

        public static Type ConvertBack(object value, Type targetType,
        object parameter, CultureInfo culture)
        {
            // Always null, whatever the input.
            return null;
        }
    }
}
