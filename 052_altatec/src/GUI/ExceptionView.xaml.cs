/*
 * Code-behind for an exception display control. It only loads its XAML content and implements
 * INotifyPropertyChanged, raising PropertyChanged through NotifyPropertyChanged when a handler is
 * attached.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;

namespace altatec.GUI
{
    /// <summary>
    /// Interaktionslogik für ExceptionView.xaml
    /// </summary>
    public partial class ExceptionView : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// A plain auto-property that raises no change notice when set.
        /// </summary>
        public Exception currentException {get; set;}

        public ExceptionView()
        {
            InitializeComponent();
        }

        #region PropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        private void NotifyPropertyChanged(String info)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(info));
            }
        }

        #endregion
    }
}
