/*
 * Calls altatecClient.Init at startup and turns each unhandled exception on the UI dispatcher into
 * an error window plus a yes/no prompt to end the program.
 */
using altatec.scan;
using System;
using System.Windows;
using System.Windows.Threading;

namespace altatec.scan
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        public App()
        {
            DispatcherUnhandledException += App_DispatcherUnhandledException;
            altatecClient.Init();
        }

        private void App_DispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
        {
            altatecClient.ShowExceptionWindow(e.Exception);
            // Marking the exception handled keeps the dispatcher from ending the app; only a Yes
            // answer exits, with code 0.
            e.Handled = true;
            if (MessageBox.Show("Soll das Programm geschlossen werden?", "Programm beenden",
                MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {
                Environment.Exit(0);
            }

        }
    }
}
