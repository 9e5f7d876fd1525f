/*
 * Holds the application's eBay settings and one shared SDK API context in static members. Init
 * reads the PayPal address and server URL from database configuration, loads the API token through
 * EbayManager, and then builds the context. GetApiContext hands that context to callers and
 * returns null until Init has run.
 */
namespace altatec.Ebay {
    using eBay.Service.Core.Sdk;

    public class EbayCore {
        /// <summary>
        /// Default endpoint, replaced in Init by the database value for ebay_api_serverurl, with
        /// this string as the fallback.
        /// </summary>
        public static string ApiServerUrl = "https://api.sandbox.ebay.com/wsapi";
        public static ApiContext  _apiContext;
        public static string      ApiToken;
        public static string      PayPalMail;
        public static bool        DebugMode       = false;

        public static EbayInterfaceMode Mode      { get; set; }

        public static string Products             { get; set; }
        public static int    Durance              { get; set; }
        public static int    Quantity             { get; set; }

        public static int    Aufschlag            { get; set; }
        public static string ItemID               { get; set; }
        public static double AufschlagEuro        { get; set; }
        public static bool   AufschlagErstProzDannEuro { get; set; }

        public static bool AutoMode               { get; set; }

        private static EbayManager Manager;

        public static void Init() {
            EbayCore.Manager = new EbayManager();

            EbayCore.PayPalMail = altatec.Settings.Config.FromDatabase("ebay_paypal_email", "");
            EbayCore.ApiServerUrl = altatec.Settings.Config.FromDatabase("ebay_api_serverurl", EbayCore.ApiServerUrl);

            EbayCore.ApiToken = EbayCore.Manager.getEbayApiToken();

            // With no stored token, a placeholder is both used and written back, so later loads
            // return it instead of an empty string.
            if (EbayCore.ApiToken == "") {
                EbayCore.ApiToken = "YOUR_EBAY_API_TOKEN";
                EbayCore.Manager.setEbayApiToken(EbayCore.ApiToken);
            }

            EbayCore._apiContext = EbayCore._getApiContext();
        }

        private static ApiContext _getApiContext() {
            // The context is built only once. Later Init calls keep the URL, token and logging
            // setting it was first built with.
            if (EbayCore._apiContext != null) return EbayCore._apiContext; 

            ApiContext apiContext          = new ApiContext();
            apiContext.SoapApiServerUrl    = EbayCore.ApiServerUrl;
            ApiCredential ApiCredential    = new ApiCredential(); 
            ApiCredential.eBayToken        = EbayCore.ApiToken;
            apiContext.ApiCredential       = ApiCredential;

            apiContext.Site = eBay.Service.Core.Soap.SiteCodeType.Germany;
            apiContext.ApiLogManager = new ApiLogManager();
            // In debug mode the SDK writes its log to ebaySDKlog.txt under the working directory.
            apiContext.ApiLogManager.ApiLoggerList.Add(
                new eBay.Service.Util.FileLogger("ebaySDKlog.txt", true, true, true)
            );
            // Logging follows DebugMode only as it stands when the context is first built;
            // changing DebugMode later has no effect on it.
            apiContext.ApiLogManager.EnableLogging = EbayCore.DebugMode;

            return apiContext;
        }

        public static ApiContext GetApiContext() {
            return EbayCore._apiContext;
        }
    }
}
