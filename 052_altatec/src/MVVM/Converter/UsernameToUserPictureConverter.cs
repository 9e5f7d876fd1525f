/*
 * Binding converter that finds a user's picture from the s_user table. If the stored Foto file
 * exists under WavPfad, that file is loaded. Otherwise a default male or female bitmap from
 * IconPfad is chosen by salutation. Any exception returns whatever image was set before it, which
 * is null if the failure came first.
 */
using System;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media.Imaging;
using altatec.Database;
using System.IO;

namespace altatec.MVVM.Converter
{
        public class UsernameToUserPictureConverter : IValueConverter
        {
            public object Convert(object value, Type targetType, object parameter,
            System.Globalization.CultureInfo culture)
            {
            BitmapFrame img = null; 

                try
                {
                // The converter parameter must be a Database; any other type throws inside the try
                // and yields null.
                using (DisposableContainer container = altatec.Database.MySql.GetContainer("SELECT Anrede, Foto, Username, Abteilung FROM s_user WHERE Username = '" + global::MySql.Data.MySqlClient.MySqlHelper.EscapeString((string)value) + "'", (altatec.Database.Database)parameter))
                {
                    // When several rows match, the last row read sets the image.
                    if (container.Reader.HasRows)
                        while (container.Reader.Read())
                        {
                            string fullname = container.Reader["Anrede"].ToString() + " " + container.Reader["Username"].ToString();

                            // The file name is appended directly to WavPfad, so the stored name
                            // must be relative to that folder.
                            if (File.Exists(altatecClient.Paths.WavPfad + container.Reader["Foto"].ToString()))
                                img = BitmapFrame.Create(new Uri(altatecClient.Paths.WavPfad + container.Reader["Foto"].ToString()));
                            else
                            {
                                // The salutation is lower-cased, then only "herr", "mr." and "mr "
                                // with a trailing space choose male. For example, "Mr" becomes
                                // "mr", matches none of them, and gets female, as does an empty
                                // salutation.
                                switch (container.Reader["Anrede"].ToString().ToLower())
                                {
                                    case "herr":
                                    case "mr.":
                                    case "mr ":
                                            img = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + "male.bmp"));
                                            break;
                                    default:
                                            img = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + "female.bmp"));
                                            break;
                                }
                            }
                        }
                }

                return img;
                }
                catch
                {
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
