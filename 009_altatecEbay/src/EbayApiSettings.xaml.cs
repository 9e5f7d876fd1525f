/*
 * Code-behind for the EbayApiSettings user control, whose constructor only loads the XAML layout
 * through InitializeComponent.
 */
namespace altatec.Ebay {
    using System.Windows.Controls;

    /// <summary>
    /// Interaktionslogik für EbayApiSettings.xaml
    /// </summary>
    public partial class EbayApiSettings : UserControl {
        public EbayApiSettings() {
            InitializeComponent();
        }
    }
}
