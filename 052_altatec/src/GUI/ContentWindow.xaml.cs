/*
 * Shows any UserControl inside a window: the constructor places the control in ContentControl1 and
 * gives it the passed EntitieBase as DataContext, and Button2 closes the window.
 */
using System.Windows;
using System.Windows.Controls;

namespace altatec.GUI
{
    public partial class ContentWindow : Window
    {
        public ContentWindow(MVVM.EntitieBase dataContext, UserControl content)
        {
            InitializeComponent();

            ContentControl1.Content = content;
            content.DataContext = dataContext;
        }

        private void Button2_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
