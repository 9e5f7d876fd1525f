/*
 * Runs a two-tab window for creating an eBay item. A single forward button either moves from the
 * first tab to the second or submits the item, and which it does depends on the caption that
 * TabControl_SelectionChanged last gave it. Entering the second tab checks that the Material and
 * Manufacturer fields are filled before submission is enabled. Window_Loaded builds the
 * AddItemCall from EbayCore's shared API context, so EbayCore.Init must have run first. After
 * submission the new item ID goes to EbayCore.ItemID, and then the ItemId view's ShowManage is
 * called.
 */
namespace altatec.Ebay {
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media;
    using eBay.Service.Call;
    using eBay.Service.Core.Sdk;
    using eBay.Service.Core.Soap;

    /// <summary>
    /// Interaktionslogik für CreateItemDisplay.xaml
    /// </summary>
    public partial class CreateItemDisplay : Window {
        private Manager Manager;
        private AddItemCall call;

        public CreateItemDisplay() {
            InitializeComponent();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e) {
            this.WindowState = WindowState.Maximized;
            // Caps the height at the work area minus 85 pixels. For example, a 1040-pixel work
            // area gives 955.
            this.MaxHeight   = System.Windows.SystemParameters.WorkArea.Height - 85;
            Tab1.IsSelected  = true;

            this.Manager = new eBay.Service.Core.Sdk.Manager(EbayCore.GetApiContext());

            this.call = new AddItemCall(EbayCore.GetApiContext());
        }

        private void Back_Click(object sender, RoutedEventArgs e) {
            this.Close();
        }

        private void TabControl_SelectionChanged(object sender, SelectionChangedEventArgs e) {
            if (Tab1.IsSelected == true) {
                BtnBack.Content       = "Schließen";
                BtnGoForward.Content  = "Weiter";
                BtnGoForward.IsEnabled = true;
            } else if (Tab2.IsSelected == true) {
                BtnBack.Content          = "Zurück";
                BtnGoForward.Content     = "Artikel erzeugen";
                BtnGoForward.ToolTip    = null;

                // Submission stays disabled until both fields have text. Each empty field gets a
                // 4-pixel red border, and a filled one is reset to a 1-pixel CadetBlue border.
                if (this.TMain.Material.Text.Length == 0 || this.TMain.Manufacturer.Text.Length == 0) {
                    BtnGoForward.IsEnabled = false;

                    if (this.TMain.Material.Text.Length == 0) {
                        this.TMain.Material.BorderBrush    = Brushes.Red;
                        this.TMain.Material.BorderThickness = new Thickness(4);
                    } else {
                        this.TMain.Material.BorderBrush    = Brushes.CadetBlue;
                        this.TMain.Material.BorderThickness = new Thickness(1);
                    }

                    if (this.TMain.Manufacturer.Text.Length == 0) {
                        this.TMain.Manufacturer.BorderBrush    = Brushes.Red;
                        this.TMain.Manufacturer.BorderThickness = new Thickness(4);
                    } else {
                        this.TMain.Manufacturer.BorderBrush    = Brushes.CadetBlue;
                        this.TMain.Manufacturer.BorderThickness = new Thickness(1);
                    }
                } else {
                    BtnGoForward.IsEnabled = true;
                }
            }
        }

        private void BtnGoForward_Click(object sender, RoutedEventArgs e) {
            // The caption doubles as the wizard state, so these literals must match the ones set
            // in TabControl_SelectionChanged.
            if (BtnGoForward.Content == "Weiter") {
                Tab2.IsSelected = true;
            } else if (BtnGoForward.Content == "Artikel erzeugen") {
                string resulttext = "";

                ItemType result = this.call.createItem();

                // Builds the dialog text from every message the call returned, one per line, with
                // the item ID appended last.
                foreach (MessageType res in this.call.Message) {
                    resulttext += res.Message + "\n";
                }

                resulttext += result.ItemID;
                MessageBox.Show(resulttext);

                EbayCore.ItemID = result.ItemID;
                this.TEbay.ItemId.ShowManage();
            }
        }
    }
}
