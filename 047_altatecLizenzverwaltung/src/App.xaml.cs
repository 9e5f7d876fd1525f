/*
 * Hooks a handler for exceptions escaping the UI dispatcher and initializes altatecClient with
 * null at startup; the handler shows such exceptions in an exception window.
 */
using System;
using System.Windows;
using altatec.core;
using System.Windows.Threading;

namespace altatec.Lizenzverwaltung
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        public App()
        {
            DispatcherUnhandledException += new DispatcherUnhandledExceptionEventHandler(App_DispatcherUnhandledException);
            altatecClient.Init(null);
        }

        void App_DispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
        {
            altatecClient.ShowExceptionWindow(e.Exception);
            // Marking the exception handled keeps the application running instead of letting WPF
            // terminate it.
            e.Handled = true;
        }
    }
}
