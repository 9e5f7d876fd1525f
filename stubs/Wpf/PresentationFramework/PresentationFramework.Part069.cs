// Stand-in types and members of WPF's PresentationFramework for the tests of 069_EmailSendenNET under Mono: the
// types of its main window's fields (Telerik's date-time picker derives from DatePicker) and the list position its
// send job reads. Nothing is shown.
namespace System.Windows.Controls
{
    public class DatePicker : Control { }
    public class Separator : Control { }
}

namespace System.Windows.Controls.Primitives
{
    public partial class Selector
    {
        public int SelectedIndex { get; set; } = -1;
    }
}
