/*
 * Lists an exception and its chain of inner exceptions. Once loaded, it takes the Exception in its
 * DataContext, adds it first, then adds each InnerException in order, and binds listBox1 to that
 * collection.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace altatec.GUI
{
    public partial class DetailExceptionView : UserControl, INotifyPropertyChanged
    {
        private ObservableCollection<Exception> innerExceptions = new ObservableCollection<Exception>();
        public ObservableCollection<Exception> InnerExceptions
        {
            get { return innerExceptions; }
            set
            {
                innerExceptions = value;
                NotifyPropertyChanged("InnerExceptions");
            }
        }
 
        public DetailExceptionView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Walks the chain recursively, adding each inner exception after its outer one. For A
        /// wrapping B wrapping C, a call on A adds B and then C, and the recursion stops when
        /// InnerException is null.
        /// </summary>
        private void addInnerExceptions(Exception ex)
        {
            if (ex.InnerException != null)
            {
                InnerExceptions.Add(ex.InnerException);
                addInnerExceptions(ex.InnerException);
            }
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

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast throws if DataContext holds anything other than an Exception. A null
            // DataContext passes the cast and leaves the list empty.
            if ((Exception)this.DataContext != null)
            {
                InnerExceptions.Add((Exception)this.DataContext);
                addInnerExceptions((Exception)this.DataContext);

                listBox1.ItemsSource = InnerExceptions;
          }
        }
    }
}
