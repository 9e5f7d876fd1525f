/*
 * Starts the application. When the main window loads, desktop logging is set up first and then
 * EbayCore is initialized, with a debug message before and after that step.
 */
namespace altatec.Ebay {
    using System.Diagnostics;
    using System.Windows;
    using LibAltatec;
    using eBay.Service.Core.Sdk;
    using System.Windows.Controls.Primitives;
    using MySql.Data.MySqlClient;

    public partial class MainWindow : Window {
        public MainWindow() {
            InitializeComponent();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e) {
            altatec.LogDesktop.Init();

            LogDesktop.Debug("EbayManager> start");

            EbayCore.Init();

            LogDesktop.Debug("EbayManager> done");
        }
    }
}
