namespace altatec.Ebay {
    using System.Windows.Controls;

    /// <summary>
    /// Shows the eBay item created in CreateItemDisplay (EbayCore.ItemID) with the address of its
    /// listing, on the sandbox or the live site as EbayManager.AddProduct does.
    /// </summary>
    public class EbayItemId : TextBlock {
        public void ShowManage() {
            string site = EbayCore.ApiServerUrl.Contains("sandbox") ? "http://cgi.sandbox.ebay.de?item=" : "http://cgi.ebay.de?item=";
            this.Text = string.Format("Artikel {0}: {1}{0}", EbayCore.ItemID, site);
        }
    }
}
