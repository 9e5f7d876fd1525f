using System.Windows;

namespace lansaNo
{
    /// <summary>
    /// Start of the program: opens MainWindow (StartupUri in App.xaml).
    /// </summary>
    public partial class App : Application
    {
    }
}
