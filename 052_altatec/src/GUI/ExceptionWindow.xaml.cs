/*
 * Shows one exception in two views that the Details button switches between, and copies it to the
 * clipboard. While the normal view is shown it copies just the message. While the detail view is
 * shown it copies a full indented report of the exception and its inner exceptions.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace altatec.GUI
{
    /// <summary>
    /// Interaktionslogik für ExceptionWindow.xaml
    /// </summary>
    public partial class ExceptionWindow : Window
    {
        private Exception currentException = new Exception();
      
        public ExceptionWindow(Exception ex)
        {
            InitializeComponent();

            currentException = ex;

            // Both views get the same exception as DataContext. The detail view builds its list
            // from it when it loads.
            exceptionView1.DataContext = currentException;
            detailException1.DataContext = currentException;
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {

        }

        /// <summary>
        /// The button caption is the only state. "Details" means the normal view is shown, and
        /// "Normal" means the detail view is shown. Changing these texts breaks both this toggle
        /// and btnCopy_Click.
        /// </summary>
        private void btnDetails_Click(object sender, RoutedEventArgs e)
        {
            switch (btnDetails.Content.ToString())
            {
                case "Details":
                    detailException1.Visibility = Visibility.Visible;
                    exceptionView1.Visibility = Visibility.Hidden;
                    btnDetails.Content = "Normal";
                    break;

                case "Normal":
                    detailException1.Visibility = Visibility.Hidden;
                    exceptionView1.Visibility = Visibility.Visible;
                    btnDetails.Content = "Details";
                    break;
            }
        }

        /// <summary>
        /// Builds the message, source and stack trace for one exception, then recurses into the
        /// inner one. Only the first line of the stack trace carries the prefix.
        /// </summary>
        private string getExceptionMessage(Exception ex, string pre)
        {
            string strMessage = string.Empty;

            strMessage = pre + "Message: " + ex.Message + "\n";
            strMessage += pre + "Source: " + ex.Source + "\n";
            strMessage += pre + "StackTrace: \n" + pre + ex.StackTrace + "\n";

            // pre is read for this level's text before pre += "\t" runs, so the inner call gets
            // one more tab. Successive levels are indented "", "\t", "\t\t" and so on.
            if (ex.InnerException != null)
                strMessage += pre + "InnerException: " + ex.InnerException.Message + "\n" + getExceptionMessage(ex.InnerException, pre += "\t");
                
            return strMessage;
        }
 
        private void btnCopy_Click(object sender, RoutedEventArgs e)
        {
            switch (btnDetails.Content.ToString())
            {
                case "Details":
                    Clipboard.SetText(currentException.Message);
                    break;
                case "Normal":
                    Clipboard.SetText(getExceptionMessage(currentException, ""));
                    break;
            }

            // The message box appears even if the caption matches neither case.
            MessageBox.Show("Fehler wurde in die Zwischenablage kopiert!", "Information!", MessageBoxButton.OK, MessageBoxImage.Asterisk);
        }

        private void btnWeiter_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
