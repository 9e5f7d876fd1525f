/*
 * Code-behind for the EbayPayPalSettings user control; the constructor only builds its
 * XAML-defined content through InitializeComponent.
 */
namespace altatec.Ebay {
    using System.Windows.Controls;

    /// <summary>
    /// Interaktionslogik für EbayPayPalSettings.xaml
    /// </summary>
    public partial class EbayPayPalSettings : UserControl {
        public EbayPayPalSettings() {
            InitializeComponent();
        }
    }
}
