// Stand-in types of WPF's PresentationFramework for the tests of 022_altatecBIManagerNET under Mono: the save
// dialog its .bi export creates when no file name is given (nothing is shown).
namespace Microsoft.Win32
{
    public class SaveFileDialog : FileDialog { }
}
