/*
 * Holds a string, a database reference and a bitmap for data binding. Every setter raises
 * PropertyChanged with the property's name, even when the new value equals the old one.
 */
using altatec.Database;
using System.ComponentModel;
using System.Media;
using System.Windows.Media.Imaging;

namespace altatec.MVVM
{
    public class EntitieBase : INotifyPropertyChanged
    {
        public string VariableString01 { 
            get
            {
                return this.variableString01;
            }
            set
            {
                this.variableString01 = value;
                // The string must match the property name exactly, or bound views will not refresh
                // this value.
                NotifyPropertyChanged("VariableString01");
            }
        }

        public altatec.Database.Database Database
        {
            get
            {
                return this.database;
            }
            set
            {
                this.database = value;
                NotifyPropertyChanged("Database");
            }
        }


        public BitmapSource BitmapSource01
        {
            get
            {
                return this.bitmapSource01;
            }
            set
            {
                this.bitmapSource01 = value;
                NotifyPropertyChanged("BitmapSource01");
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public void NotifyPropertyChanged(string info)
        {
            // The event is null when nothing has subscribed, and invoking it then would throw a
            // NullReferenceException.
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(info));
            }
        }
        
        /// <summary>
        /// Starting as an empty string means a new instance returns "" rather than null to
        /// bindings.
        /// </summary>
        private string variableString01 = string.Empty;
        private altatec.Database.Database database = null;
        private BitmapSource bitmapSource01 = null;
    }
}
