// Stand-in types and members of WPF's PresentationFramework for the tests of the windows' jobs under Mono
// (025_midano, 045_ProjektAdressenselektion, 010_ProjektBerechtigungsmodul, 058_SelectionMenu): the controls
// and values those jobs read from their windows. A control keeps what is set on it; nothing is shown.
namespace System.Windows.Controls
{
    public class RadioButton : System.Windows.Controls.Primitives.ToggleButton { }

    public partial class ComboBox
    {
        public string Text { get; set; } = "";
    }
}

namespace System.Windows.Controls.Primitives
{
    public partial class ToggleButton
    {
        public bool? IsChecked { get; set; } = false;
    }
}
