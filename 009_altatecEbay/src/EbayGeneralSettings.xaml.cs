/*
 * Code-behind for the EbayGeneralSettings user control; the constructor only builds its
 * XAML-defined content through InitializeComponent.
 */
namespace altatec.Ebay {
    using System.Windows.Controls;

    /// <summary>
    /// Interaktionslogik für EbayGeneralSettings.xaml
    /// </summary>
    public partial class EbayGeneralSettings : UserControl {
        public EbayGeneralSettings() {
            InitializeComponent();
        }
    }
}
