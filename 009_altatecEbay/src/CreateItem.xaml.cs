/*
 * Code-behind for the CreateItem user control; its constructor only loads the XAML-defined layout
 * through InitializeComponent.
 */
namespace altatec.Ebay {
    using System.Windows;
    using System.Windows.Controls;

    /// <summary>
    /// Interaktionslogik für CreateItem.xaml
    /// </summary>
    public partial class CreateItem : UserControl {
        public CreateItem() {
            InitializeComponent();
        }
    }
}
