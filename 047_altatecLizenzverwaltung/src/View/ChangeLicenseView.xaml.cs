/*
 * Code-behind for a license change control whose button4 handler ends the whole application.
 */
using System.Windows;
using System.Windows.Controls;
using altatec.core;

namespace altatec.Lizenzverwaltung.View
{
    /// <summary>
    /// Interaction logic for ChangeLicenseView.xaml
    /// </summary>
    public partial class ChangeLicenseView : UserControl
    {
        public ChangeLicenseView()
        {
            InitializeComponent();
        }

        private void button2_Click(object sender, RoutedEventArgs e)
        {

        }

        private void button4_Click(object sender, RoutedEventArgs e)
        {
            // This shuts down the entire application, not just this control or its window.
            System.Windows.Application.Current.Shutdown();
        }
    }
}
