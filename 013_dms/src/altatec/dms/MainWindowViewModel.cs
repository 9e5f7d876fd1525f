/*
 * Holds the state the main window binds to: the document Uri, the two menu collections and a file
 * name. Each MainWindowViewModel setter raises PropertyChanged through ViewModelBase so bound
 * controls refresh. Menue items carry display text and an image pack URI, but their setters raise
 * no notifications.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics;
namespace altatec.dms
{
    public class MainWindowViewModel : ViewModelBase
    {
        string _dateiname;
        ObservableCollection<Menue> _lbSource;
        ObservableCollection<Menue> _lbSource2;
        Uri _documentUri;

        public MainWindowViewModel() : base() { }
        public Uri DocumentUri
        {
            get { return _documentUri; }
            set { _documentUri = value; OnPropertyChanged("DocumentUri"); }
        }

        public ObservableCollection<Menue> lbSource
        {
            get { return _lbSource; }
            set { _lbSource = value; OnPropertyChanged("lbSource"); }
        }
        public ObservableCollection<Menue> lbSource2
        {
            get { return _lbSource2; }
            set { _lbSource2 = value; OnPropertyChanged("lbSource2"); }
        }
        public string Dateiname
        {
            // The prefix is added on read, so setting "a.pdf" reads back "Dateiname: a.pdf", and
            // an unset value reads "Dateiname: ".
            get { return "Dateiname: " + _dateiname; }
            set { _dateiname = value; OnPropertyChanged("Dateiname"); }
        }
    }
    public class ViewModelBase : INotifyPropertyChanged
    {
        public ViewModelBase() : base() { }

        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged(string propertyName)
        {
            // Copying the delegate to a local keeps a subscriber removed between the null check
            // and the call from causing a NullReferenceException.
            var handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }

    public class Menue : ViewModelBase
    {
        public Menue() : base() { }

        [field: DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Name;
        [field: DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Beschreibung;
        [field: DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Beschreibung2;
        [field: DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Bild;

        /// <summary>
        /// Unlike MainWindowViewModel, these setters do not call OnPropertyChanged, so changing a
        /// Menue after it is bound does not update the display.
        /// </summary>
        public string Name
        {
            get
            {
                return this._Name;
            }
            set
            {
                this._Name = value;
            }
        }
        public string Beschreibung
        {
            get
            {
                return this._Beschreibung;
            }
            set
            {
                this._Beschreibung = value;
            }
        }
        public string Beschreibung2
        {
            get
            {
                return this._Beschreibung2;
            }
            set
            {
                this._Beschreibung2 = value;
            }
        }
        public string Bild
        {
            get
            {
                return this._Bild;
            }
            set
            {
                this._Bild = value;
            }
        }
    }
}
