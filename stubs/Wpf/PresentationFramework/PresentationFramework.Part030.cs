// Stand-in part of WPF's PresentationFramework for the tests of 030_altatecDiensteManagernet under Mono: the
// message box that altatecClass.MsgBox2 names, so the JIT can compile it. With gConsoleJN (or no interactive
// session) MsgBox2 writes to the console and never calls Show; here Show only returns the default answer.
namespace System.Windows
{
    public static partial class MessageBox
    {
        public static MessageBoxResult Show(string messageBoxText, string caption, MessageBoxButton button, MessageBoxImage icon,
                                            MessageBoxResult defaultResult, MessageBoxOptions options)
        {
            return defaultResult;
        }
    }
}
