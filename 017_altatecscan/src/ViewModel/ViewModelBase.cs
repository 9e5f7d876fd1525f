using System.ComponentModel;

namespace altatec.scan.ViewModel
{
    /// <summary>
    /// Base of the scanner module's shared state (SharedProperties): tells bound views which property changed.
    /// </summary>
    public class ViewModelBase : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        public void NotifyPropertyChanged(string info)
        {
            if (this.PropertyChanged != null)
                this.PropertyChanged(this, new PropertyChangedEventArgs(info));
        }
    }
}
