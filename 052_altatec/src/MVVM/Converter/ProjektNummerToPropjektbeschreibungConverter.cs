/*
 * Binding converter that looks up the Projektbeschreibung for a project number in the
 * projektgruppen table. A blank or whitespace number returns an empty string without a query, and
 * a number with no matching row also gives an empty string.
 */
using System;
using System.Windows.Data;
using altatec.Database;

namespace altatec.MVVM.Converter
{
    public class ProjektNummerToPropjektbeschreibungConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter,
        System.Globalization.CultureInfo culture)
        {
            string text = string.Empty;

            // A null value throws NullReferenceException at Trim.
            if (((string)value).Trim() != "")
            {
                // The number is escaped with MySqlHelper.EscapeString before it goes inside the
                // quotes of the SQL text.
                using (DisposableContainer container = altatec.Database.MySql.GetContainer(string.Format("SELECT Projektbeschreibung FROM projektgruppen WHERE Projektnummer='{0}'", global::MySql.Data.MySqlClient.MySqlHelper.EscapeString((string)value)), null))
                {
                    // If several rows match, the last one read wins.
                    if (container.Reader.HasRows)
                        while (container.Reader.Read())
                            text = container.Reader["Projektbeschreibung"].ToString();
                }
            }
            return text;
        }

        public object ConvertBack(object value, Type targetType, object parameter,
        System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
