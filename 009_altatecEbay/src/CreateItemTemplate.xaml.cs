/*
 * Code-behind for the CreateItemTemplate user control; construction does nothing beyond loading
 * its XAML layout through InitializeComponent.
 */
namespace altatec.Ebay {
    using System.Windows.Controls;

    /// <summary>
    /// Interaktionslogik für CreateItemTemplate.xaml
    /// </summary>
    public partial class CreateItemTemplate : UserControl {
        public CreateItemTemplate() {
            InitializeComponent();
        }
    }
}
