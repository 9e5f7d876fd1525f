/*
 * Lists shop articles on eBay as fixed-price items, imports paid eBay orders as local orders with
 * addresses and positions, mirrors the eBay category tree into ecommerce_warengruppen, records
 * listed item IDs, and sends tracking numbers back to eBay. The API token and payment instruction
 * are stored as rows of the gruppen table, keyed by Gruppe and Gruppenname, and read or upserted
 * by get/set pairs. AddProduct hands the article to BuildItem, which assembles the item from
 * smaller builders, and then stores the listing fee. GetEbayOrders pages through orders and passes
 * each one to _processOrder, which resolves the buyer's address and calls _createAuftrag.
 * _createAuftrag saves the order around _createPositions and finally records the order so later
 * runs skip it. Public methods report progress as lines in a WPF ListBox and show failures in a
 * dialog.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using eBay.Service.Core.Soap;
using eBay.Service.Core.Sdk;
using eBay.Service.Call;
using altatec.Ebay;
using altatec.DBObjects;
using altatec.Helpers;
using System.Windows.Controls;

namespace altatec.Ebay
{
    /// <summary>
    /// Holds no fields: every method builds its own API call from EbayCore.GetApiContext() and
    /// reaches the database through Core.DB, so calls share only database state.
    /// </summary>
    public class EbayManager:IEbayManager
    {
        public string getEbayApiToken()
        {
            // Appending "" turns a null scalar (no settings row) into an empty string, so callers
            // never get null.
            return Core.DB.ExecuteScalar("SELECT Beschreibung FROM gruppen WHERE Gruppe='EbayEinstellung' AND Gruppenname='APIToken'") + "";
        }

        public void setEbayApiToken(string token)
        {
            // Reads the row key first so an existing setting is updated in place; a null result
            // means no row exists yet and one is inserted.
            object token_exists = Core.DB.ExecuteScalar("SELECT Nummer FROM gruppen WHERE Gruppe='EbayEinstellung' AND Gruppenname='APIToken'");

            Dictionary<string, string> dData = new Dictionary<string, string>();
            // Each value carries its own single quotes, and the token is escaped before being
            // wrapped in them.
            dData.Add("Gruppe", "'EbayEinstellung'");
            dData.Add("Gruppenname", "'APIToken'");
            dData.Add("Beschreibung", "'" + escapeSql(token) + "'");

            if (token_exists == null)
            {
                Core.DB.Insert("gruppen", dData, "Nummer");
            }
            else
            {
                // The cast unboxes the scalar and expects the Nummer column to arrive as an Int32.
                Core.DB.Update("gruppen", dData, "Nummer", (int)token_exists);
            }
        }

        public string getEbayPaymentInstruction()
        {
            string pi = Core.DB.ExecuteScalar("SELECT Beschreibung FROM gruppen WHERE Gruppe='EbayEinstellung' AND Gruppenname='PaymentInstruction'") + "";

            // Both a missing row and an empty value fall back to the fixed default text, so
            // callers always get a non-empty instruction.
            if (pi == "")
            {
                return "Default eBay Payment instruction";
            }
            else
            {
                return pi;
            }
        }

        public void setEbayPaymentInstruction(string instruction)
        {
            // Uses the same lookup-then-insert-or-update pattern as setEbayApiToken, on the
            // PaymentInstruction row.
            object pi_exists = Core.DB.ExecuteScalar("SELECT Nummer FROM gruppen WHERE Gruppe='EbayEinstellung' AND Gruppenname='PaymentInstruction'");

            Dictionary<string, string> dData = new Dictionary<string, string>();
            dData.Add("Gruppe", "'EbayEinstellung'");
            dData.Add("Gruppenname", "'PaymentInstruction'");
            dData.Add("Beschreibung", "'" + escapeSql(instruction) + "'");

            if (pi_exists == null)
            {
                Core.DB.Insert("gruppen", dData, "Nummer");
            }
            else
            {
                Core.DB.Update("gruppen", dData, "Nummer", (int)pi_exists);
            }
        }

        private string escapeSql(string value)
        {
            // Null becomes "" so the result can always be placed between quotes; other input goes
            // through MySqlHelper.EscapeString, which escapes quotes and backslashes for MySQL
            // string literals.
            return value == null ? "" : MySql.Data.MySqlClient.MySqlHelper.EscapeString(value);
        }

        /// <summary>
        /// Lists one article and always returns an empty string. Errors raised while building the
        /// item, such as a missing primary category or PayPal address, reach the outer catch.
        /// Errors from the API call reach the inner catch, after which the "Anfrage ist
        /// abgeschlossen" line is still written. A blank separator line ends the output in every
        /// case.
        /// </summary>
        public String AddProduct(altatec.DBObjects.Artikel artikel, int duration, int quantity, ListBox box)
        {
            box.Items.Add("Sende Anfrage an die eBay API, bitte warten ...");

            try
            {
                ItemType item = BuildItem(artikel, duration, quantity);
                AddItemCall command = new AddItemCall(EbayCore.GetApiContext());

                try
                {
                    // The lines below read item.ItemID from this same item object after the call,
                    // so the listing ID shown and saved comes from it.
                    FeeTypeCollection fees = command.AddItem(item);

                    box.Items.Add(String.Format("Artikel {0} wurde erfolgreich gelistet.", artikel.ArtikelNummerKunde));

                    // Only the fee named ListingFee counts. If several match, the last one wins;
                    // if none matches, 0 is stored. For example, fees InsertionFee 0.00 and
                    // ListingFee 0.35 give costs 0.35.
                    double costs = 0;
                    foreach (FeeType fee in fees)
                    {
                        if (fee.Name == "ListingFee")
                        {
                            costs = (double)fee.Fee.Value;
                        }
                    }

                    box.Items.Add(String.Format("Angebotspreis ist: {0}", costs));

                    box.Items.Add(String.Format("ID des gelisteten Angebots: {0}", item.ItemID));

                    // The link host is chosen by whether the configured API server URL contains
                    // "sandbox".
                    if (EbayCore.ApiServerUrl.Contains("sandbox"))
                    {
                        box.Items.Add("http://cgi.sandbox.ebay.de?item=" + item.ItemID);
                    }
                    else
                    {
                        box.Items.Add("http://cgi.ebay.de?item=" + item.ItemID);
                    }

                    // Runs only after AddItem succeeded, so failed listings leave no ebay_angebote
                    // row. The cast expects the article's Nummer as an int.
                    _saveEbayAngebot(item.ItemID, costs, (int)artikel.Data["Nummer"]);

                    box.Items.Refresh();
                }
                catch (Exception fe)
                {
                    altatec.GUI.Forms.ExceptionForm ef = new altatec.GUI.Forms.ExceptionForm(fe);
                    ef.ShowDialog();
                }

                box.Items.Add("Anfrage ist abgeschlossen ...");
            }
            catch (Exception ex)
            {
                altatec.GUI.Forms.ExceptionForm ef = new altatec.GUI.Forms.ExceptionForm(ex);
                ef.ShowDialog();
            }

            box.Items.Add("");

            return "";
        }

        private void _saveEbayAngebot(string nummer, double kosten, int artikelNr)
        {

            // double.ToString follows the current culture, so a decimal comma is turned into a
            // point to form a SQL number literal. For example, 0,35 becomes 0.35.
            string kost = (kosten.ToString()).Replace(",", ".");

            // ExecuteScalar is used only to run the INSERT. NOW() stamps the database server's
            // time, and the item ID is escaped and quoted.
            Core.DB.ExecuteScalar(
                string.Format("INSERT INTO ebay_angebote (angebotsnummer,artikelnummer,provision,datum) VALUES ('{0}',{1},{2},NOW())",
                escapeSql(nummer),artikelNr,kost              )
                
                );
        }

        /// <summary>
        /// Maps an article onto an ItemType, covering title, HTML description, price, variations,
        /// duration, categories, pictures, payment, shipping, returns, VAT and EAN data. It throws
        /// before anything is sent when no primary category mapping or no PayPal address exists.
        /// </summary>
        private ItemType BuildItem(altatec.DBObjects.Artikel artikel,int duration,int quantity)
        {

            ItemType item = new ItemType();

            // A non-empty ArtikelBezeichnungE takes precedence over ArtikelBezeichnung, the same
            // rule getHTMLDescription applies to the description text.
            if (artikel.ArtikelBezeichnungE != "")
            {
                item.Title = artikel.ArtikelBezeichnungE;
            }
            else
            {
                item.Title = artikel.ArtikelBezeichnung;
            }

            item.Description = getHTMLDescription(artikel);
            item.ListingType = ListingTypeCodeType.FixedPriceItem;
            item.SKU = artikel.ArtikelNummerKunde;
            item.Currency = CurrencyCodeType.EUR;

            item.StartPrice = new AmountType();

            // The start price comes from dblPreisEur through _getProductVK, using the surcharge
            // settings in EbayCore; variations get the same formula with their own prices.
            item.StartPrice.Value = _getProductVK((double)artikel.Data["dblPreisEur"], EbayCore.Aufschlag, EbayCore.AufschlagEuro, EbayCore.AufschlagErstProzDannEuro);
            
            item.StartPrice.currencyID = CurrencyCodeType.EUR;

            // Returns null when the article has no sub-variants, and Variations then stays unset.
            VariationsType vt = getVarianten(artikel,quantity);

            if (vt != null)
            {
                item.Variations = vt;
            }

            // A duration of 0 means "GTC"; any other value is formatted into the code, so 7
            // becomes "Days_7".
            if (duration == 0)
            {
                item.ListingDuration = "GTC";
            }
            else
            {
                item.ListingDuration = "Days_" + duration.ToString();
            }

            item.Location = Core.Runtime.Firma.Ort;
            item.Country = CountryCodeType.DE;
            item.Site = SiteCodeType.Germany;

            CategoryType cat = new CategoryType();
            // Level 1 is the primary mapping and level 2 the secondary one; "-1" is
            // getCategoryForProduct's sentinel for "no mapping row".
            string catId = getCategoryForProduct(artikel, 1);
            if (catId == "-1")
            {
                throw new Exception(String.Format("Es wurde keine primäre Kategorie für Artikel {0} hinterlegt.", artikel.ArtikelNummerKunde));
            }
            else
            {
                cat.CategoryID = catId;
                item.PrimaryCategory = cat;
            }

            // A fresh CategoryType is needed, because reusing cat would overwrite the ID already
            // assigned to PrimaryCategory.
            cat = new CategoryType();
            catId = getCategoryForProduct(artikel, 2);
            if (catId != "-1")
            {
                cat.CategoryID = catId;
                item.SecondaryCategory = cat;
            }

            item.Quantity = quantity;

            item.PictureDetails = getPictureType(artikel);

            item.PaymentMethods = new BuyerPaymentMethodCodeTypeCollection();

            // Debug mode offers PayPal only, while normal mode adds the two money-transfer
            // options.
            if (EbayCore.DebugMode)
            {
                item.PaymentMethods.AddRange(new BuyerPaymentMethodCodeType[] 
                {
                    BuyerPaymentMethodCodeType.PayPal,
                }
                );
            }
            else
            {
                item.PaymentMethods.AddRange(new BuyerPaymentMethodCodeType[] 
                {
                    BuyerPaymentMethodCodeType.PayPal,
                    BuyerPaymentMethodCodeType.MoneyXferAccepted,
                    BuyerPaymentMethodCodeType.MoneyXferAcceptedInCheckout
                }
                );
            }

            // PayPal is in the payment list in both modes, so an empty PayPal address aborts the
            // build with an exception.
            if (EbayCore.PayPalMail != "")
            {
                item.PayPalEmailAddress = EbayCore.PayPalMail;
            }
            else
            {
                throw new Exception("Es wurde keine E-Mail Adresse für PayPal hinterlegt");
            }

            item.ConditionID = 1000; //Neu
            item.DispatchTimeMax = 1; //Versandzeit 1 Tag nach Zahlung

            //Fracht (Inland Standard)
            item.ShippingDetails = BuildShippingDetails();

            //Lieferländer
            item.ShipToLocations = new StringCollection(new String[] { CountryCodeType.DE.ToString()});


            //Rückgabe
            item.ReturnPolicy = new ReturnPolicyType();
            // Only the accepted option is set; no return period or refund details are given.
            item.ReturnPolicy.ReturnsAcceptedOption = "ReturnsAccepted";


            // Every listing gets the same fixed VAT percentage, whatever the article.
            VATDetailsType vatDetails = new VATDetailsType() { VATPercent = 19 };
            item.VATDetails = vatDetails;

            //EAN
            if (artikel.EAN != "")
            {
                item.ProductListingDetails = new ProductListingDetailsType();
                item.ProductListingDetails.EAN = artikel.EAN;

                // Item specifics are attached only together with an EAN. getItemSpecifics leaves
                // out the manufacturer number or brand when either is empty.
                item.ItemSpecifics =  getItemSpecifics(artikel.Data["Herstellernummer"].ToString(), artikel.Data["Hersteller"].ToString());
            }

            return item;
        }

        /// <summary>
        /// Builds variations along a single dimension named Größe, using each sub-variant's
        /// Variantenname1 as its value. The full value set is declared first, then one
        /// VariationType per sub-variant with its own price, SKU and title. Every variation gets
        /// the same quantity that was passed in for the listing. Returns null when
        /// HatUnterVarianten is false.
        /// </summary>
        private VariationsType getVarianten(Artikel artikel,int quantity)
        {
            if (artikel.HatUnterVarianten)
            {
                VariationsType v = new VariationsType();
                v.Variation = new VariationTypeCollection();

                //varianten set
                v.VariationSpecificsSet = new NameValueListTypeCollection();
                NameValueListType nv = new NameValueListType();
                nv.Name = "Größe";

                List<string> values = new List<string>();
                
                // Collects the names in iteration order; duplicate names are kept as they come.
                foreach (Artikel a in artikel.UnterVarianten)
                {
                    values.Add(a.Data["Variantenname1"].ToString());
                }

                nv.Value = new StringCollection(values.ToArray());
                    
                v.VariationSpecificsSet.Add(nv);

                foreach (Artikel a in artikel.UnterVarianten)
                {
                    VariationType vt = new VariationType();
                    vt.StartPrice = new AmountType();
                    vt.StartPrice.currencyID = CurrencyCodeType.EUR;
                    // Uses the parent's price formula but the sub-variant's own dblPreisEur, so
                    // variations can be priced differently.
                    vt.StartPrice.Value = _getProductVK((double)a.Data["dblPreisEur"], EbayCore.Aufschlag, EbayCore.AufschlagEuro, EbayCore.AufschlagErstProzDannEuro);
                    vt.SKU = a.ArtikelNummerKunde;
                    vt.Quantity = quantity;

                    NameValueListType nvl = new NameValueListType();
                    nvl.Name = "Größe";
                    nvl.Value = new StringCollection(new String[] { a.Data["Variantenname1"].ToString() });

                    // The title is the same size name that appears in VariationSpecifics.
                    vt.VariationTitle = a.Data["Variantenname1"].ToString();

                    vt.VariationSpecifics = new NameValueListTypeCollection();
                    vt.VariationSpecifics.Add(nvl); 

                    v.Variation.Add(vt);
                }


                return v;
            }

            return null;
        }

        
        /// <summary>
        /// First multiplies the base price by 1.19, then adds a surcharge. With bBeide set, the
        /// percentage and then the flat euro amount are both added; otherwise the percentage is
        /// used when aufschlag &gt; 0, else the flat amount, which may be 0. For example, with vk
        /// 10, aufschlag 10 and aufschlagEUR 2, the steps are 11.90, then 13.09, then 15.09 with
        /// bBeide, and 13.09 without it. With aufschlag 0 the result is 13.90. No rounding is
        /// applied.
        /// </summary>
        private double _getProductVK(double vk, int aufschlag, double aufschlagEUR, bool bBeide)
        {
            double ret = vk * 1.19;

            if (bBeide)
            {
                ret += (ret / 100) * aufschlag;
                ret += aufschlagEUR;
            }
            else if (aufschlag > 0)
            {
                ret += (ret / 100) * aufschlag;
            }
            else
            {
                ret += aufschlagEUR;
            }
            
            return ret;

        }


        private PictureDetailsType getPictureType(altatec.DBObjects.Artikel artikel)
        {
            // Uses gallery-style picture details, with external URLs taken from the article's
            // picture paths.
            PictureDetailsType pType = new PictureDetailsType() { GalleryType = GalleryTypeCodeType.Gallery };

            StringCollection col = new StringCollection();
            
            // The first path is added unconditionally, while the second is added only when present
            // and non-empty.
            col.Add(artikel.Data["PfadBilder"].ToString());

            if ((artikel.Data["PfadBilder2"] != null && artikel.Data["PfadBilder2"].ToString() != ""))
            {
                col.Add(artikel.Data["PfadBilder2"].ToString());
            }

            pType.ExternalPictureURL = col;

            return pType;
        
        }

        /// <summary>
        /// Builds one flat domestic shipping option, with a cost of 4.80 EUR, an additional-item
        /// cost of 0 and priority 1, plus a flat shipping discount that references one profile with
        /// a zero each-additional amount. PaymentInstructions is a fixed text here.
        /// </summary>
        private ShippingDetailsType BuildShippingDetails()
        {
            ShippingDetailsType sdt = new ShippingDetailsType();
            sdt.PaymentInstructions = "DPD Versand";
            sdt.ShippingType = ShippingTypeCodeType.Flat;

            ShippingServiceOptionsType ssot = new ShippingServiceOptionsType();
            ssot.ShippingService = ShippingServiceCodeType.DE_DHLPaket.ToString();
            AmountType at = new AmountType();
            at.Value = 4.8;
            at.currencyID = CurrencyCodeType.EUR;
            ssot.ShippingServiceCost = at;
            ssot.ShippingServicePriority = 1;

            AmountType at1 = new AmountType();
            at1.Value = 0;
            at1.currencyID = CurrencyCodeType.EUR;
            ssot.ShippingServiceAdditionalCost = at1;

            // The collection holds exactly this one domestic option.
            sdt.ShippingServiceOptions = new ShippingServiceOptionsTypeCollection(new ShippingServiceOptionsType[] {ssot});

            DiscountProfileType lDistProfile = new DiscountProfileType();

            AmountType at3 = new AmountType();
            at3.currencyID = CurrencyCodeType.EUR;
            at3.Value = 0;
            lDistProfile.EachAdditionalAmount = at3;

            lDistProfile.DiscountProfileID = "1025592018";

            FlatShippingDiscountType fcd = new FlatShippingDiscountType();
            fcd.DiscountProfile = new DiscountProfileTypeCollection(new DiscountProfileType[] { lDistProfile });

            sdt.FlatShippingDiscount = fcd;

            return sdt;
        }

        /// <summary>
        /// Produces one international option per country passed in, all using the same service,
        /// priority 1 and the EuropeanUnion ship-to region. Only the cost varies: for example, [AT,
        /// FR, US] gives 9, 12 and 9.
        /// </summary>
        private InternationalShippingServiceOptionsTypeCollection getInternationalShipping(CountryCodeType[] countries)
        {
            InternationalShippingServiceOptionsTypeCollection col = new InternationalShippingServiceOptionsTypeCollection();

            foreach (CountryCodeType c in countries)
            {
                InternationalShippingServiceOptionsType ssot = new InternationalShippingServiceOptionsType();
                ssot.ShippingService = ShippingServiceCodeType.DE_InternationalPriority.ToString();

                AmountType at = new AmountType();


                switch (c)
                {
                    case CountryCodeType.AT:
                    case CountryCodeType.BE:
                    case CountryCodeType.LU:
                    case CountryCodeType.NL:
                        at.Value = 9;
                        break;
                    case CountryCodeType.FR:
                    case CountryCodeType.IT:
                        at.Value = 12;
                        break;
                    // The default cost equals the AT/BE/LU/NL cost, so only FR and IT differ.
                    default:
                        at.Value = 9;
                        break;
                }

                at.currencyID = CurrencyCodeType.EUR;

                ssot.ShippingServiceCost = at;
                ssot.ShippingServicePriority = 1;

                // Every option targets the same region regardless of c, so the countries affect
                // only the price.
                ssot.ShipToLocation = new StringCollection(new String[] { "EuropeanUnion" });

                col.Add(ssot);
            }

            return col;
        }

        /// <summary>
        /// Reads ebay_template.html from the templates path and replaces the article number, title,
        /// description and up to five picture placeholders. Line breaks in the text fields are
        /// converted (CRLF becomes &lt;br&gt;), and German umlauts, ß and € become HTML entities.
        /// No placeholder is checked for presence; Replace simply does nothing when it is absent.
        /// </summary>
        private String getHTMLDescription(altatec.DBObjects.Artikel artikel)
        {
            altatec.IO.TextFile tf = new altatec.IO.TextFile();

            string vorlage;

            vorlage = tf.ReadFile(Core.altatecPath(ePathType.TemplatesPath) + "ebay_template.html");

            vorlage = vorlage.Replace("##artikelnummerkunde", artikel.ArtikelNummerKunde);
            if (artikel.ArtikelBezeichnungE != "")
            {
                vorlage = vorlage.Replace("##artikelbezeichnung", artikel.ArtikelBezeichnungE.Replace("\r\n", "<br>"));
            }
            else
            {
                vorlage = vorlage.Replace("##artikelbezeichnung", artikel.ArtikelBezeichnung.Replace("\r\n", "<br>"));
            }

            if (artikel.ArtikelBeschreibungE != "")
            {
                vorlage = vorlage.Replace("##artikelbeschreibung", artikel.ArtikelBeschreibungE.Replace("\r\n", "<br>"));
            }
            else
            {
                vorlage = vorlage.Replace("##artikelbeschreibung", artikel.ArtikelBeschreibung.Replace("\r\n", "<br>"));
            }

            // Counts down from 5 to 1 so that "##pfadbilder" is replaced last. Replacing it first
            // would also match the start of "##pfadbilder2"; with a URL x.jpg that tag would
            // become x.jpg2.
            for (int n = 5; n > 0; n--)
            {
                string key = (n == 1 ? "pfadbilder" : "pfadbilder" + n.ToString());

                // Key 1 is plain "pfadbilder", and keys 2 to 5 get the number appended.
                if (artikel.Data[key] != null && artikel.Data[key].ToString() != "")
                {

                    vorlage = vorlage.Replace("##" + key, artikel.Data[key].ToString());
                }
                else
                {
                    // A missing picture removes its whole img tag. This only matches when the
                    // template contains exactly this markup, including spacing and the closing "
                    // />".
                    vorlage = vorlage.Replace("<img class=\"altatec-img-" + key + "\" src=\"##" + key + "\" />", "");
                }
            }

            // Runs after all placeholders are filled, so the entities also cover the article
            // texts, not only the template.
            vorlage = vorlage.Replace("Ä", "&Auml;");
            vorlage = vorlage.Replace("Ö", "&Ouml;");
            vorlage = vorlage.Replace("Ü", "&Uuml;");

            vorlage = vorlage.Replace("ä", "&auml;");
            vorlage = vorlage.Replace("ö", "&ouml;");
            vorlage = vorlage.Replace("ü", "&uuml;");

            vorlage = vorlage.Replace("ß", "&szlig;"); //muss ausgerechnet werden, da ebay nicht in UTF-8 kommt.
            vorlage = vorlage.Replace("€", "&euro;"); //Ebay deaktiviert so ein € Zeichen, muss also vorher im Bodytext wegkonvertiert werden


            return vorlage;
        }

        /// <summary>
        /// Reads a mapping row in gruppen whose GruppenNummer is the article's Warengruppe number
        /// and whose Gruppennummer2 is the level; its Gruppenname holds the eBay category ID.
        /// Returns "-1" when no row is found.
        /// </summary>
        private String getCategoryForProduct(altatec.DBObjects.Artikel artikel, int level)
        {

            object ret = Core.DB.ExecuteScalar(string.Format("SELECT Gruppenname FROM gruppen WHERE Gruppe='EbayKategorieZuordnung' AND GruppenNummer={0} AND Gruppennummer2={1}", artikel.Warengruppe.Nummer, level));

            if (ret != null)
            {
                return ret.ToString();
            }

            return "-1";
        }

        /// <summary>
        /// Synchronises categories by mark and sweep. Every row is first set to Updated=0, then the
        /// top-level categories (LevelLimit 1) are fetched, and each one is inserted or re-flagged
        /// with Updated=1 before addSubCategories processes its children. An exception shows a
        /// dialog and returns before the sweep, so the rows set to 0 stay in place until the next
        /// successful run.
        /// </summary>
        public void GetEbayCategories(ListBox box)
        {
            GetCategoriesCall apiCall = new GetCategoriesCall(EbayCore.GetApiContext());
            apiCall.CategorySiteID = "77";
            apiCall.LevelLimit = 1;
            // A one-element array holding the enum's default value.
            apiCall.DetailLevelList = new DetailLevelCodeTypeCollection(new DetailLevelCodeType[1]);


            // This is the mark step, and it must run before the loop so that only rows seen during
            // this run end up flagged 1.
            Core.DB.ExecuteScalar("UPDATE ecommerce_warengruppen SET Updated=0");

            try
            {
                foreach (CategoryType category in apiCall.GetCategories())
                {
                    box.Items.Add(String.Format("KategorieID: {0}, Name: {1}, Level: {2}",
                        category.CategoryID.ToString(), category.CategoryName, category.CategoryLevel));

                    ResultSet<EcommerceWarengruppe> wares = new ResultSet<EcommerceWarengruppe>();
                    // Looks up an existing row by provider "ebay" and external ID; CategoryID is
                    // inserted into the filter without quotes.
                    wares.Select(string.Format("(ExternerProvider='{0}' AND ExterneID={1})", "ebay", category.CategoryID));

                    if (wares.Count == 0) //Wert nicht vorhanden
                    {
                        EcommerceWarengruppe ecw = new EcommerceWarengruppe();
                        ecw.Data["ExternerProvider"] = "ebay";
                        ecw.Data["ExterneID"] = category.CategoryID;
                        ecw.Data["ExternerName"] = category.CategoryName;
                        // Top-level categories get ParentID 0.
                        ecw.Data["ParentID"] = 0;
                        ecw.Data["Updated"] = 1;
                        ecw.save();

                        // Children are processed right after their parent, whether the parent row
                        // was new or already existed.
                        addSubCategories(ecw,1);
                    }
                    else
                    {
                        EcommerceWarengruppe ecw = wares[0];
                        ecw.Data["Updated"] = 1;
                        ecw.save();
                        addSubCategories(ecw,1);
                    }


                }
            }
            catch (Exception ex)
            {
                altatec.GUI.Forms.ExceptionForm ef = new altatec.GUI.Forms.ExceptionForm(ex);
                ef.ShowDialog();
                return;
            }
            
            // This runs only after a complete sync, so rows not reached again by this run are
            // deleted.
            Core.DB.ExecuteScalar("DELETE FROM ecommerce_warengruppen WHERE Updated=0");
            EbayHelper eh = new EbayHelper();
            eh.deleteCategoryRefs();
        }


        /// <summary>
        /// Fetches the categories under the parent's ExterneID and upserts them the same way as
        /// top-level ones, flagging each with Updated=1. Entries carrying the parent's own ID are
        /// skipped so the parent is not stored as its own child. This method makes no further
        /// recursive calls.
        /// </summary>
        private void addSubCategories(EcommerceWarengruppe wg,int level)
        {
            GetCategoriesCall apiCall = new GetCategoriesCall(EbayCore.GetApiContext());
            apiCall.CategorySiteID = "77";
            apiCall.DetailLevelList = new DetailLevelCodeTypeCollection(new DetailLevelCodeType[1]);

            apiCall.CategoryParent = new StringCollection(new String[] { wg.Data["ExterneID"].ToString() });


            foreach (CategoryType category in apiCall.GetCategories())
            {
                //fremden Eintrag ignorieren
                if (category.CategoryID != wg.Data["ExterneID"].ToString())
                {

                    ResultSet<EcommerceWarengruppe> wares = new ResultSet<EcommerceWarengruppe>();
                    wares.Select(string.Format("(ExternerProvider='{0}' AND ExterneID={1})", "ebay", category.CategoryID));

                    if (wares.Count == 0) //Wert nicht vorhanden
                    {
                        EcommerceWarengruppe ecw = new EcommerceWarengruppe();
                        ecw.Data["ExternerProvider"] = "ebay";
                        ecw.Data["ExterneID"] = category.CategoryID;
                        ecw.Data["ExternerName"] = category.CategoryName;
                        // New rows take their ParentID from the first entry of CategoryParentID.
                        ecw.Data["ParentID"] = category.CategoryParentID.ItemAt(0);
                        ecw.Data["Updated"] = 1;
                        ecw.save();
                    }
                    else
                    {
                        EcommerceWarengruppe ecw = wares[0];
                        ecw.Data["Updated"] = 1;
                        ecw.save();
                    }
                }
            }
        }

        /// <summary>
        /// Pages through the seller's orders from the last 21 days, 100 per page, until
        /// HasMoreOrders is false, passing each order to _processOrder. The time window is computed
        /// once, so every page uses the same range. An exception stops all remaining pages, while
        /// orders already imported stay saved.
        /// </summary>
        public void GetEbayOrders(ListBox box)
        {
            box.Items.Add("Sende Anfrage an die eBay API, bitte warten ...");

            GetOrdersCall apiCall = new GetOrdersCall(EbayCore.GetApiContext());
            apiCall.DetailLevelList = new DetailLevelCodeTypeCollection(new DetailLevelCodeType[1]);

            try
            {
                TimeFilter tf = new TimeFilter(DateTime.Now.AddDays(-21), DateTime.Now);

                bool hasMorePages = true;
                int page = 1;

                while (hasMorePages)
                {

                    // A new Pagination object is set on the call for each page before GetOrders
                    // runs.
                    PaginationType p = new PaginationType();
                    p.EntriesPerPage = 100;
                    p.PageNumber = page;
                    apiCall.Pagination = p;

                    foreach (OrderType order in apiCall.GetOrders(tf, TradingRoleCodeType.Seller, OrderStatusCodeType.All))
                    {
                        box.Items.Add(String.Format("Verarbeite Bestellung {0}", order.ShippingDetails.SellingManagerSalesRecordNumber));
                        if (_processOrder(order,box))
                        {
                            box.Items.Add("Bestellung wurde importiert.");
                        }
                        box.Items.Add("");
                    }

                    // These lines are written after every page, not once at the end.
                    box.Items.Add("Anfrage ist abgeschlossen ...");
                    box.Items.Add("");

                    hasMorePages = apiCall.HasMoreOrders;
                    page++;
                }

            }
            catch (Exception ex)
            {
                altatec.GUI.Forms.ExceptionForm ef = new altatec.GUI.Forms.ExceptionForm(ex);
                ef.ShowDialog();
                
            }

        }

        /// <summary>
        /// Imports one order only if it is not yet recorded and has been paid. The buyer is found
        /// by BuyerUserID, stored in Sonstiges1; a missing address is created, and an address that
        /// differs from the order's is saved as a new record and used instead. A contact person is
        /// created when the address has none, and then the order is built. Returns true only when
        /// an order was created.
        /// </summary>
        private bool _processOrder(OrderType order,ListBox box)
        {
            //bestellung schon importiert ?
            if (!_orderExists(order.ShippingDetails.SellingManagerSalesRecordNumber.ToString()))
            {
                // An unset PaidTime is default(DateTime), whose year is 1, so unpaid orders are
                // reported and skipped.
                if (order.PaidTime.Year != 1)
                {
                        
                    Adresse adr = _getAdresseByEbayID(order.BuyerUserID);

                    //wenn adresse noch nicht existiert
                    if (adr == null)
                    {
                        //buyer eintragen und sich die altatec adr daraus erstellen lassen (in var adr)

                        adr = getAddress(order);
                        // A new address is saved before its contact person and order are created,
                        // both of which read from it.
                        adr.save();
                    }
                    else
                    {

                        //addresse vergleichen
                        Adresse a = getAddress(order);

                        // The old record is kept unchanged. Both records then carry the same buyer
                        // ID in Sonstiges1.
                        if (adr.isDifferentFrom(a))
                        {
                            adr = null;
                            a.save();
                            adr = a;
                        }
                    }

                    //wenn adr keine ansprechpartner hat, einen anlegen
                    if (!adr.HatAnsprechpartner)
                    {
                        //ansprechpartner mit den daten erstellen
                        string shipname = this.replaceSpecialChars(order.ShippingAddress.Name).Trim();

                        // The last space-separated token becomes the last name, and every
                        // occurrence of that text is removed from the full name to form the first
                        // name. For example, "A B C" gives last name "C" and first name "A B".
                        if (shipname != "")
                        {
                            string[] arrName = shipname.Split(' ');

                            string lastName = arrName[arrName.Length - 1];

                            string firstName = shipname.Replace(lastName, "").Trim();

                            adr.createASP("", firstName, lastName);
                        }
                        else
                        {
                            // When the cleaned Name is empty, the separate FirstName and LastName
                            // fields are used unchanged.
                            adr.createASP("", order.ShippingAddress.FirstName, order.ShippingAddress.LastName);

                        }
                    
                    }

                    //Auftrag erstellen
                    _createAuftrag(order, adr);

                    return true;

                }
                else
                {
                    box.Items.Add(String.Format("Bestellung {0} wurde noch nicht bezahlt.", order.ShippingDetails.SellingManagerSalesRecordNumber));
                }


            }
            else
            {
                box.Items.Add(String.Format("Bestellung {0} ist bereits vorhanden.", order.ShippingDetails.SellingManagerSalesRecordNumber));
            }

            return false;
            

        }

        /// <summary>
        /// Builds an unsaved Adresse from the order's shipping address. FB1 is the Name, or
        /// "FirstName LastName" when Name is empty, cut to 50 characters, and MatchCode is FB1 with
        /// its spaces removed. Sonstiges1 stores the BuyerUserID, which _getAdresseByEbayID later
        /// searches by.
        /// </summary>
        private Adresse getAddress(OrderType order)
        {

            Adresse adr = new Adresse();

            string  fb1 = order.ShippingAddress.Name != null ? this.replaceSpecialChars(order.ShippingAddress.Name) : "";
            string fn  = order.ShippingAddress.FirstName != null ? this.replaceSpecialChars(order.ShippingAddress.FirstName) : "";
            string ln = order.ShippingAddress.LastName != null ? this.replaceSpecialChars(order.ShippingAddress.LastName) : "";
            
            // For example, Name null with FirstName "A" and LastName "B" gives FB1 "A B" and
            // MatchCode "AB".
            if (fb1 == "")
            {
                fb1 = fn + " " + ln;
            }

            fb1 = Strings.LeftSubStr(fb1, 50);

            adr.Data["FB1"] = fb1;
            
            string matchcode = adr.Data["FB1"].ToString().Replace(" ", "");

            if (matchcode.Length > 254)
            {
                matchcode = matchcode.Substring(0, 254);
            }

            adr.Data["MatchCode"] = matchcode;



            // When Street2 is filled, Street1 moves to FB2 and Street2 becomes the street;
            // otherwise Street1 is the street. Both are capped at 50 characters.
            if (order.ShippingAddress.Street2 != "" && order.ShippingAddress.Street2 != null)
            {
                adr.Data["FB2"] = Strings.LeftSubStr(order.ShippingAddress.Street1,50);
                adr.Data["Strasse"] = Strings.LeftSubStr(order.ShippingAddress.Street2, 50);
            }
            else
            {
                adr.Data["Strasse"] = Strings.LeftSubStr(order.ShippingAddress.Street1, 50);
            }

            adr.Data["Strasse"] = replaceSpecialChars(adr.Data["Strasse"].ToString());
            adr.Data["PLZ"] = order.ShippingAddress.PostalCode;
            adr.Data["Ort"] = replaceSpecialChars(order.ShippingAddress.CityName);
            adr.Data["Land"] = replaceSpecialChars(order.ShippingAddress.Country.ToString());
            adr.Data["Bundesland"] = replaceSpecialChars(order.ShippingAddress.StateOrProvince + "");
            // A phone value of "invalid request", in any letter case, is stored as empty.
            adr.Data["Telefon"] = order.ShippingAddress.Phone.ToLower() == "invalid request" ? "" : order.ShippingAddress.Phone;
            // The e-mail address and VAT ID come from the first transaction's buyer; appending ""
            // turns a null VATID into an empty string.
            adr.Data["E-Mail"] = order.TransactionArray[0].Buyer.Email;
            adr.Data["USTID"] = order.TransactionArray[0].Buyer.VATID + "";
            adr.Data["Sonstiges1"] = order.BuyerUserID;

            // DE, AT and CH select German and everything else English. _createAuftrag repeats the
            // same rule for Sprache.
            string lang = order.ShippingAddress.Country.ToString().ToLower();

            if (lang == "de" || lang == "at" || lang == "ch")
            {
                adr.Data["BasisNr"] = "Deutsch";
            }
            else
            {
                adr.Data["BasisNr"] = "Englisch";
            }

            return adr;
        }

        /// <summary>
        /// Compares the order's name (untruncated), street and postal code with the stored address
        /// and returns true at the first difference. While doing so it also writes order values
        /// into adr.Data, such as FB2, Strasse, Ort and E-Mail, so the record passed in is changed
        /// even when false is returned. When Street2 is filled the street is not compared, only
        /// overwritten.
        /// </summary>
        private bool addressHasChanged(Adresse adr, OrderType order)
        {
            
            string fb1 = order.ShippingAddress.Name != null ? this.replaceSpecialChars(order.ShippingAddress.Name) : "";
            string fn = order.ShippingAddress.FirstName != null ? this.replaceSpecialChars(order.ShippingAddress.FirstName) : "";
            string ln = order.ShippingAddress.LastName != null ? this.replaceSpecialChars(order.ShippingAddress.LastName) : "";

            if (fb1 != adr.Data["FB1"].ToString())
            {
                return true;
            }

            string strasse = "";
            
            if (order.ShippingAddress.Street2 != "" && order.ShippingAddress.Street2 != null)
            {
                adr.Data["FB2"] = Strings.LeftSubStr(order.ShippingAddress.Street1,50);
                adr.Data["Strasse"] = Strings.LeftSubStr(order.ShippingAddress.Street2, 50);
            }
            else
            {
                strasse = Strings.LeftSubStr(order.ShippingAddress.Street1, 50);

                // The comparison ignores letter case, so "Hauptstr. 1" and "hauptstr. 1" count as
                // unchanged.
                if (adr.Data["Strasse"].ToString().ToLower() != strasse.ToLower())
                {
                    return true;
                }
            }
            
            adr.Data["Strasse"] = replaceSpecialChars(adr.Data["Strasse"].ToString());
            if (adr.Data["PLZ"].ToString() != order.ShippingAddress.PostalCode)
            {
                return true;
            }

            adr.Data["Ort"] = replaceSpecialChars(order.ShippingAddress.CityName);
            adr.Data["Land"] = replaceSpecialChars(order.ShippingAddress.Country.ToString());
            adr.Data["Bundesland"] = replaceSpecialChars(order.ShippingAddress.StateOrProvince + "");
            adr.Data["Telefon"] = order.ShippingAddress.Phone.ToLower() == "invalid request" ? "" : order.ShippingAddress.Phone;
            adr.Data["E-Mail"] = order.TransactionArray[0].Buyer.Email;
            adr.Data["USTID"] = order.TransactionArray[0].Buyer.VATID + "";
            adr.Data["Sonstiges1"] = order.BuyerUserID;

            return false;
        }

        /// <summary>
        /// Maps β and the replacement character U+FFFD to ß, and č/Č to c/C, before values are
        /// stored. Name callers check for null before calling it.
        /// </summary>
        private string replaceSpecialChars(string original)
        {
            return original.Replace("β", "ß")
                .Replace("č", "c")
                .Replace("Č", "C")
                .Replace("�", "ß");
        }

        /// <summary>
        /// Builds the order header from the eBay order and the address and saves it. It then
        /// creates the positions, adds a supplementary info record with the sales record number,
        /// buyer message and notes, sets Sprache and Bemerkung, and saves again. Finally it records
        /// the sales record number in ecommerce_bestellungen, which _orderExists checks.
        /// </summary>
        private Auftrag _createAuftrag(OrderType order,Adresse adr)
        {
            Auftrag auftrag = new Auftrag();

            PriceHelper ph = new PriceHelper();

            auftrag.Data["BestelldatumKunde"] = order.CreatedTime;
            auftrag.Data["Kostenstelle"] = "";
            auftrag.Data["Prio"] = "B";
            auftrag.Data["Mahnstufe"] = "0";
            auftrag.Data["ALTATECNummer"] = adr.ALTATECNummer;
            auftrag.Data["Adresse"] = adr.getAnschrift();
            auftrag.Data["LiefAdresse"] = adr.getAnschrift();
            auftrag.Data["RechAdresse"] = adr.getAnschrift();

            // FB1 on the order is capped at 49 characters.
            if (adr.Firmenbezeichnung1.Length > 49)
            {
                auftrag.Data["FB1"] = adr.Firmenbezeichnung1.Substring(0, 49);
            }
            else
            {
                auftrag.Data["FB1"] = adr.Firmenbezeichnung1;
            }

            // The match code is capped at 254 characters.
            string mc = adr.CreateMatchCode();

            if (mc.Length > 254)
            {
                auftrag.Data["KundeMatchCode"] = mc.Substring(0, 254);
            }
            else
            {
                auftrag.Data["KundeMatchCode"] = mc;
            }

            auftrag.Data["Telefon"] = adr.Data["Telefon"];
            auftrag.Data["Telefax"] = "";

            //Steuerschlüssel
            FIN.TaxSpecifics ts = new FIN.TaxSpecifics(adr.Data["Land"].ToString(), adr.Data["USTID"].ToString());
            auftrag.Data["SteuerSchluessel"] = ts.TaxKey;

            auftrag.Data["UstIDNr_Kunde"] = adr.Data["USTID"];
            auftrag.Data["LStatus"] = 0;
            auftrag.Data["MwSt3"] = 0;
            auftrag.Data["ASPNummer"] = 0;
            auftrag.Data["Kundenbestellnummer"] = order.ShippingDetails.SellingManagerSalesRecordNumber;
            auftrag.Data["WEBBestellNr"] = order.ShippingDetails.SellingManagerSalesRecordNumber;
            auftrag.Data["IhrZeichen"] = order.OrderID;

            auftrag.Data["Auftragstext1"] = string.Format("eBay Bestellung {0}",order.ShippingDetails.SellingManagerSalesRecordNumber);
            
            //nachricht vom käufer anfordern bzw. ergänzen
            if (order.BuyerCheckoutMessage != null && order.BuyerCheckoutMessage != "")
            {
                auftrag.Data["Auftragstext1"] = auftrag.Data["Auftragstext1"] + " (Es wurde eine Nachricht vom Käufer hinterlegt)";
            }
            
            auftrag.Data["Erzeugnisgruppe"] = "eBay";
            
            auftrag.Data["Vertreter"] = Core.CurrentUser.UserName;
            auftrag.Data["Bearbeiter"] = Core.CurrentUser.UserName;
            auftrag.Data["Lieferart"] = "Paket versichert";
            // This later assignment replaces the empty Kostenstelle set above, so "21" is the
            // value that gets saved.
            auftrag.Data["Kostenstelle"] = "21";
            auftrag.Data["Bezahlt"] = -1;

            if (order.PaidTimeSpecified)
            {
                auftrag.Data["Bezahlt_Am"] = order.PaidTime;
            }

            PriceHelper priceHelper = new PriceHelper();

            // Uses the first transaction's VAT percent when it is specified, otherwise the rate
            // from TaxSpecifics.
            double mwSt = order.TransactionArray[0].VATPercentSpecified ? (double)(double)order.TransactionArray[0].VATPercent : ts.Vat;
            
            
            // The shipping cost goes through GetNettoPrice at mwSt and is formatted with six
            // places, and the same string fills all three porto fields.
            double portoBrutto = priceHelper.GetNettoPrice(order.ShippingServiceSelected.ShippingServiceCost.Value, mwSt);
            auftrag.Data["PortoWert"] = priceHelper.FormatPrice(portoBrutto, "€", 6);
            auftrag.Data["PortoWertEuro"] = auftrag.Data["PortoWert"];
            auftrag.Data["DruckBetragPorto"] = auftrag.Data["PortoWertEuro"];

            auftrag.Data["MwSt"] = mwSt;

            // The order total comes from the eBay subtotal through the same helper and rate.
            auftrag.GesamtNetto = priceHelper.GetNettoPrice(order.Subtotal.Value, mwSt);

            // The paid amount is the order total and the open amount is zero, because
            // _processOrder only passes paid orders here.
            auftrag.Data["BezahltBetragDM"] = priceHelper.FormatPrice(order.Total.Value);
            auftrag.Data["BezahltBetragEuro"] = auftrag.Data["BezahltBetragDM"];
            auftrag.Data["BezahltBetragProzent"] = "0,00 %";
            auftrag.Data["OffenBetragDM"] = priceHelper.FormatPrice(0);
            auftrag.Data["OffenBetragEuro"] = auftrag.Data["OffenBetragDM"];
            auftrag.Data["dblDruckOffen"] = 0;
            auftrag.Data["dblDruckOffenEuro"] = 0;
             
            //Payment Method

            auftrag.Data["Bezahlung"] = "PayPal";

            // Payment method names starting with "Money" become Vorkasse, PayUponInvoice becomes
            // Kauf auf Rechnung, and any other name is stored as is, for example "PayPal".
            // Bezahlung is always "PayPal".
            string payment = order.CheckoutStatus.PaymentMethod.ToString();

            if (payment.StartsWith("Money"))
            {
                auftrag.Data["Zahlungsbedingungen"] = "Vorkasse";
            }
            else if (payment.Equals("PayUponInvoice"))
            {
                auftrag.Data["Zahlungsbedingungen"] = "Kauf auf Rechnung";
            }
            else
            {
                auftrag.Data["Zahlungsbedingungen"] = payment;
            }

            //die neu angelegte ASP eintragen
            auftrag.Data["ASPNummer"] = adr.ASPs[0].Nummer;

            //email
            auftrag.Data["SonstigesText09"] = adr.Data["E-Mail"];

            //Positionen

            if (order.AmountPaid.currencyID.ToString() != "EUR")
            {

                // For non-EUR orders the rate comes from GetWaehrungsKurs, and a null rate counts
                // as 1. The paid amount is divided by the rate, so 110 at a Kurs of 1.1 gives 100.
                double kurs = 1;
                double ausstellungbetragwaehrung = 0;

                auftrag.Data["Waehrung"] = order.AmountPaid.currencyID;
                auftrag.Data["Kurs"] = ph.GetWaehrungsKurs(order.AmountPaid.currencyID.ToString());

                // The cast expects the rate to come back as a double.
                kurs = auftrag.Data["Kurs"] == null ? 1 : (double)auftrag.Data["Kurs"];

                ausstellungbetragwaehrung = order.AmountPaid.Value / kurs;
                auftrag.Data["BezahltBetragDM"] = priceHelper.FormatPrice(ausstellungbetragwaehrung);
                auftrag.Data["BezahltBetragEuro"] = auftrag.Data["BezahltBetragDM"];
            }
            

            // The first save happens before the positions are created, and WEBBestellNr is already
            // set here, so an import that fails later is still found by _orderExists through
            // auftrag0.
            auftrag.save();

            // Returns the sellers' notes to the buyer from every line item, joined by blank lines.
            string notetobuyer = _createPositions(order, auftrag);

            //letzten infotext nimmt die Notiz vom Käufer entgegen
            AuftragZusatz azusatz = auftrag.addAuftragZusatzInfo(adr);

            // Holds the sales record number when it is specified, otherwise empty.
            azusatz.Data["SonstigesText01"] = order.ShippingDetails.SellingManagerSalesRecordNumberSpecified ? order.ShippingDetails.SellingManagerSalesRecordNumber.ToString() : "";
            azusatz.Data["SonstigesMemo01"] = order.BuyerCheckoutMessage != null && order.BuyerCheckoutMessage != "" ? order.BuyerCheckoutMessage : "";
            azusatz.Data["SonstigesMemo02"] = notetobuyer;

            // Sprache is set after the first save and is only persisted by the second save below.
            if (order.ShippingAddress.Country.ToString().ToLower() == "de" || order.ShippingAddress.Country.ToString().ToLower() == "at" || order.ShippingAddress.Country.ToString().ToLower() == "ch")
            {
                auftrag.Data["Sprache"] = "Deutsch";
            }
            else
            {
                auftrag.Data["Sprache"] = "Englisch";
            }

            // The supplementary record is saved before its memo fields are read for the Bemerkung.
            azusatz.save();

            // Appending "" keeps both arguments non-null for getLieferBemerkung.
            auftrag.Data["Bemerkung"] = getLieferBemerkung(azusatz.Data["SonstigesMemo01"] + "", azusatz.Data["SonstigesMemo02"] + "");

            auftrag.save();

            // This happens only after everything above has succeeded; the value is inserted quoted
            // and unescaped.
            Core.DB.ExecuteScalar(string.Format("INSERT INTO ecommerce_bestellungen (BestellNr, Plattform) VALUES ('{0}', '{1}')", order.ShippingDetails.SellingManagerSalesRecordNumber.ToString(),"eBay"));


            return auftrag;

        }

        /// <summary>
        /// Joins the two texts with a blank line between them. For example, ("a", "b") gives
        /// "a\r\n\r\nb", ("", "b") gives "b", and ("a", "") gives "a".
        /// </summary>
        private string getLieferBemerkung(string msg1, string msg2)
        {
            string bemerkung = "";

            if (msg1 != null && msg1 != "")
            {
                bemerkung = msg1;
            }

            if (msg1 != "")
            {
                if (msg2 != null && msg2 != "")
                {
                    bemerkung = bemerkung + "\r\n\r\n" + msg2;
                }
            }
            else
            {
                bemerkung = msg2;
            }

            return bemerkung;


        }

        /// <summary>
        /// Makes one extra API call for each line item and returns the sale record's NotesToBuyer.
        /// </summary>
        private string getNoteToBuyer(string itemID, string TransactionID, string OrderID, string orderLineItemID)
        {
            GetSellingManagerSaleRecordCall api = new GetSellingManagerSaleRecordCall(EbayCore.GetApiContext());

            return api.GetSellingManagerSaleRecord(itemID,TransactionID,orderLineItemID,orderLineItemID).NotesToBuyer;
            
        }

        /// <summary>
        /// For each transaction it resolves the local article by SKU, builds an AuftragPos, saves
        /// it and adds it to the order. Transactions without a matching article become free-text
        /// positions with the eBay title, the unit "Stück" and zero cost.
        /// </summary>
        private string _createPositions(OrderType order, Auftrag auftrag)
        {
            ArtikelHelper ah = new ArtikelHelper();
            string msgToBuyer = "";

            double kurs = 1;
            double einzelpreisbrutto = 0;


            foreach (TransactionType trans in order.TransactionArray)
            {
                Artikel artikel = null;

                // Prefers the variation SKU and falls back to the item SKU when there is no
                // variation or its SKU is null.
                if (trans.Variation != null)
                {
                    if (trans.Variation.SKU != null)
                    {
                        //Varianten Artikel
                        artikel = ah.getArtikelFromEbayItem(trans.Variation.SKU);
                    }
                    else
                    {
                        //Normaler Artikel
                        artikel = ah.getArtikelFromEbayItem(trans.Item.SKU);
                    }
                }
                else
                {
                    artikel = ah.getArtikelFromEbayItem(trans.Item.SKU);
                }

                AuftragPos pos = new AuftragPos();
                pos.NachKommastellen = 6;
                pos.Data["InterneAuftragsnummer"] = auftrag.InterneAuftragsNummer;
                // The position number is taken from the order before this position is added.
                pos.Data["Positionsnummer"] = auftrag.getNextPosNumber();

                if (artikel != null)
                {
                    pos.Data["InterneArtikelnummer"] = artikel.Nummer;
                    pos.Data["ArtikelnummerKunde"] = artikel.ArtikelNummerKunde;
                    pos.Data["ArtikelnummerDruck"] = artikel.ArtikelNummerKunde;
                    pos.Data["Artikelbezeichnung"] = artikel.ArtikelBezeichnung;
                    pos.Data["MengenEinheit"] = artikel.Mengeneinheit;

                    // An empty dblEKEuro gives zero cost; otherwise the total cost is the unit
                    // cost times the quantity, so 2.50 times 3 gives 7.50.
                    if (artikel.Data["dblEKEuro"].ToString() == "")
                    {
                        pos.Data["dblEk"] = 0;
                        pos.Data["dblGEk"] = 0;
                    }
                    else
                    {
                        pos.Data["dblEk"] = artikel.Data["dblEKEuro"];
                        pos.Data["dblGEk"] = (double)artikel.Data["dblEKEuro"] * trans.QuantityPurchased;
                    }

                }
                else
                {
                    pos.Data["InterneArtikelnummer"] = 0;
                    pos.Data["ArtikelnummerKunde"] = "";
                    pos.Data["ArtikelnummerDruck"] = "";
                    pos.Data["Artikelbezeichnung"] = trans.Item.Title;
                    pos.Data["MengenEinheit"] = "Stück";
                    pos.Data["dblEk"] = 0;
                    pos.Data["dblGEk"] = 0;

                }

                //Kurs ermitteln
                kurs = auftrag.Data["Kurs"] == null ? 1 : (double)auftrag.Data["Kurs"];

                // The gross unit price is converted by the order's Kurs, which counts as 1 when
                // unset.
                einzelpreisbrutto = trans.TransactionPrice.Value / kurs;

                // Converts gross to net using the order's VAT rate; for example, 11.90 at 19
                // becomes 11.90 / 119 * 100 = 10.00.
                pos.Data["dblEinzelPreisEuro"] = einzelpreisbrutto / (100 + auftrag.MwSt) * 100;

                pos.Data["Mandant"] = 0;
                pos.Data["MwSt"] = auftrag.MwSt;
                pos.Data["Menge"] = trans.QuantityPurchased;
                pos.Data["MengeLiefern"] = trans.QuantityPurchased.ToString();
                pos.Data["MengeSchonGeliefert"] = "0";
                pos.Data["MengeNochzuliefern1"] = trans.QuantityPurchased.ToString();
                pos.Data["MengeNochzuliefern2"] = trans.QuantityPurchased.ToString();
                pos.Data["MengeLiefernText"] = trans.QuantityPurchased.ToString();
                pos.Data["Status"] = 0;
                pos.Data["RestMenge"] = trans.QuantityPurchased;

                // Called once per transaction, so an order with n lines makes n sale-record calls.
                string notetobuyer = getNoteToBuyer(trans.Item.ItemID, trans.TransactionID, order.OrderID, trans.OrderLineItemID);


                // The first note is used as is and later ones are appended after a blank line; an
                // empty later note still adds the separator.
                if (msgToBuyer == "")
                {
                    msgToBuyer = notetobuyer;
                }
                else
                {
                    msgToBuyer += "\r\n\r\n" + notetobuyer;
                }

                // The position is saved before addPosition attaches it to the order.
                pos.save();

                auftrag.addPosition(pos);

            }

            return msgToBuyer;
            
        }


        /// <summary>
        /// Returns true when ecommerce_bestellungen holds the number for platform eBay, or when an
        /// eBay order in auftrag0 has it as Webbestellnr. A null result or a count of "0" means the
        /// order is not there.
        /// </summary>
        private bool _orderExists(string orderID)
        {
            
            //ecomm abfrage
            object res = Core.DB.ExecuteScalar(string.Format("SELECT count(*) FROM ecommerce_bestellungen WHERE BestellNr='{0}' AND Plattform='eBay'",escapeSql(orderID)));

            if (res != null)
            {
                if (res.ToString() != "0")
                {
                    return true;
                }
            }

            //gleiche kundenbestellnummer abfrage
            res = Core.DB.ExecuteScalar(string.Format("SELECT count(*) FROM auftrag0 WHERE Webbestellnr='{0}' AND Erzeugnisgruppe='eBay'", escapeSql(orderID)));

            if (res != null)
            {
                if (res.ToString() != "0")
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
        }

        private Auftrag getAuftragByKundenBestellNr(string orderID)
        {
            // Looks up an eBay order by Kundenbestellnummer and returns null when none is found;
            // the cast expects an int key.
            object res = Core.DB.ExecuteScalar(string.Format("SELECT Nummer FROM auftrag0 WHERE Kundenbestellnummer='{0}' AND Erzeugnisgruppe='eBay'",escapeSql(orderID)));
                
            if (res != null)
            {
                return new Auftrag((int)res);
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Runs GeteBayDetails and writes the Site value of the call into the box.
        /// </summary>
        public void GetEbayInfo(ListBox box)
        {
            GeteBayDetailsCall api = new GeteBayDetailsCall(EbayCore.GetApiContext());

            api.Execute();

            box.Items.Add(api.Site.ToString());
        }

        private Adresse _getAdresseByEbayID(String buyerID)
        {
            // Finds the address whose Sonstiges1 holds the buyer ID; the cast expects
            // ALTATECNummer as an int.
            object res = Core.DB.ExecuteScalar(string.Format("SELECT ALTATECNummer FROM adressen WHERE Sonstiges1='{0}'",escapeSql(buyerID)));

            if (res != null)
            {
                return new Adresse((int)res);
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Fetches the item with EbayCore.ItemID and writes its shipping SalesTax object into the
        /// box.
        /// </summary>
        public void getItemInfo(ListBox box)
        {
            GetItemCall api = new GetItemCall(EbayCore.GetApiContext());

            ItemType ret = api.GetItem(EbayCore.ItemID);



            box.Items.Add(ret.ShippingDetails.SalesTax);
        }

        /// <summary>
        /// Walks consecutive 120-day windows of listing start times, beginning at a fixed start and
        /// running until now, and pages through each window 100 items at a time. Every item upserts
        /// ecommerce_artikel with the local article Nummer, or 0 when the SKU is unknown, and the
        /// eBay ItemID. Any exception ends the walk with no message.
        /// </summary>
        public void getListedItemsFromEbay(ListBox box)
        {
            box.Items.Add("Sende Anfrage an die eBay API, bitte warten ...");

            GetSellerListCall api = new GetSellerListCall(EbayCore.GetApiContext());

            DateTime currentDate = new DateTime(2010, 1, 1, 0, 0, 0, 0);



            bool hasMorePages = true;
            int page = 1;
            String sql = "";

            try
            {

                // Stops once a window's start is past now, so the last window may reach into the
                // future.
                while (currentDate <= DateTime.Now)
                {
                    // The paging state is reset for each window.
                    hasMorePages = true;
                    page = 1;
                    while (hasMorePages)
                    {

                        PaginationType p = new PaginationType();
                        p.EntriesPerPage = 100;
                        p.PageNumber = page;

                        api.GranularityLevel = GranularityLevelCodeType.Medium;
                        api.Pagination = p;
                        api.StartTimeFrom = currentDate;
                        api.StartTimeTo = currentDate.AddDays(120);

                        foreach (ItemType item in api.GetSellerList())
                        {
                            box.Items.Add(String.Format("Product ID: {0}", item.SKU));

                            // Forces a layout pass after each added line while the loop runs
                            // synchronously.
                            box.UpdateLayout();

                            // REPLACE INTO replaces an existing row that has the same key, and
                            // COALESCE turns an unknown SKU into Nummer 0.
                            sql = "REPLACE INTO ecommerce_artikel (Nummer, EbayID) VALUES (COALESCE((SELECT Nummer FROM artikel WHERE ArtikelNummerKunde='{0}'),0), '{1}')";
                            sql = string.Format(sql, escapeSql(item.SKU), escapeSql(item.ItemID));
                            Core.DB.ExecuteScalar(sql);

                        }

                        hasMorePages = api.HasMoreItems;
                        page++;
                    }
                    // The windows are back to back, and each one's end is the next one's start.
                    currentDate = currentDate.AddDays(120);
                }
            }
            catch (Exception)
            {

            }
            
        }

        /// <summary>
        /// Revises every mapped listing whose article has an EAN, sending the EAN and item
        /// specifics through one reused ReviseFixedPriceItem call whose Item is replaced on each
        /// pass. Articles without an EAN are listed in the box but not revised. Any exception ends
        /// the loop with no message.
        /// </summary>
        public void updateItems(ListBox box)
        {
            box.Items.Add("Sende Anfrage an die eBay API, bitte warten ...");

            try
            {

                ArrayList mapping = new EbayHelper().getAllEcommerceArtikel();

                ReviseFixedPriceItemCall api = new ReviseFixedPriceItemCall(EbayCore.GetApiContext());

                foreach (EcommerceArtikel e in mapping)
                {
                    box.Items.Add(e.EbayID);

                    ItemType item = new ItemType();
                    item.ItemID = e.EbayID;

                    // Loads the local article by the ID stored in the mapping.
                    Artikel artikel = new Artikel(e.ID);

                    if (artikel.EAN != "")
                    {
                        item.ProductListingDetails = new ProductListingDetailsType();
                        item.ProductListingDetails.EAN = artikel.EAN;
                        item.ItemSpecifics = getItemSpecifics(artikel.Data["Herstellernummer"].ToString(),artikel.Data["Hersteller"].ToString());
                        api.Item = item;
                        api.Execute();
                    }
                }
            }
            catch (Exception)
            {
            }
            

        }

        /// <summary>
        /// Returns up to two name-value pairs, Herstellernummer and Marke, each added only when its
        /// value is non-empty, so the collection may be empty.
        /// </summary>
        private NameValueListTypeCollection getItemSpecifics(string mpn,string brand)
        {

            NameValueListTypeCollection col = new NameValueListTypeCollection();

            if (mpn != null && mpn != "")
            {
                NameValueListType nvt = new NameValueListType();
                nvt.Name = "Herstellernummer";
                StringCollection c = new StringCollection();
                c.Add(mpn);
                nvt.Value = c;

                col.Add(nvt);
            }

            if (brand != null && brand != "")
            {
                NameValueListType nvt = new NameValueListType();
                nvt.Name = "Marke";
                StringCollection c = new StringCollection();
                c.Add(brand);
                nvt.Value = c;

                col.Add(nvt);
            }


            return col;
        }

        /// <summary>
        /// Selects eBay orders that have a DPD package number and an eBay order ID in IhrZeichen,
        /// and whose tracking has not been exported yet, newest delivery print date first. Each one
        /// is marked shipped with its tracking number through CompleteSale, and an
        /// ecommerce_auftrag row with the flag set to -1 then keeps it out of later runs. The first
        /// exception stops the loop and shows its message, and the reader is closed in every case.
        /// </summary>
        public void shippItems(ListBox box)
        {
            box.Items.Add("Sende Anfrage an die eBay API, bitte warten ...");

            string sql = "SELECT a.IhrZeichen AS order_id, dpd.Paketnummer AS tracking_number, ";
            sql+="a.Nummer, a.Auftragsnummer, e.TrackingNrExportiertJN, a.Berechnet, a.Geliefert ";
            sql+="FROM auftrag0 a ";
            sql+="LEFT JOIN dpdpaketnummern dpd ON a.Auftragsnummer=dpd.Auftragsnummer ";
            // With the LEFT JOIN, a missing ecommerce_auftrag row gives a NULL flag, so orders
            // never exported still match.
            sql+="LEFT JOIN ecommerce_auftrag e ON a.Nummer=e.Nummer ";
            sql+="WHERE a.Erzeugnisgruppe='eBay' ";
            sql+="  AND (e.TrackingNrExportiertJN IS NULL OR e.TrackingNrExportiertJN=0) ";
            sql+= "  AND (dpd.Paketnummer IS NOT NULL AND dpd.Paketnummer<>'') ";
            sql+= "  AND (a.IhrZeichen<>'' AND a.IhrZeichen IS NOT NULL) ";
            sql+= "ORDER BY a.LieferDruckDatum DESC, a.Kundenbestellnummer";

            MySql.Data.MySqlClient.MySqlDataReader dr = Core.DB.ExecuteReader(sql);

            try
            {


                if (dr.HasRows)
                {
                    while (dr.Read())
                    {
                        // A new CompleteSaleCall is created for each row.
                        CompleteSaleCall api = new CompleteSaleCall(EbayCore.GetApiContext());
                        api.Shipment = new ShipmentType();
                        api.Shipment.ShipmentTrackingDetails = new ShipmentTrackingDetailsTypeCollection();
                        ShipmentTrackingDetailsType sttd = new ShipmentTrackingDetailsType();
                        sttd.ShipmentTrackingNumber = dr.GetString(1);
                        // The carrier name is a fixed string here.
                        sttd.ShippingCarrierUsed = "DHL";
                        api.Shipment.ShipmentTrackingDetails.Add(sttd);
                        api.Shipped = true;
                        // Column 0 is IhrZeichen, which _createAuftrag fills with the eBay
                        // OrderID.
                        api.OrderID = dr.GetString(0);
                        // If Execute throws, no flag row is written, so that order is tried again
                        // on the next run.
                        api.Execute();

                        //db eintragen
                        Core.DB.ExecuteScalar(string.Format("INSERT INTO ecommerce_auftrag (Nummer, TrackingNrExportiertJN) VALUES ({0}, -1)", dr.GetUInt32(2)));
                        // Column 3 is the Auftragsnummer shown as progress.
                        box.Items.Add(string.Format("Auftrag Nr.: {0}", dr.GetUInt32(3)));
                        box.UpdateLayout();

                    }

                }
                else
                {
                    // HasRows is false when no order is waiting for export.
                    box.Items.Add("Keine Trackingnummern für den Export vorhanden.");
                    box.UpdateLayout();
                }
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.Message);
            }
            finally
            {
                // Closes the reader after success or failure.
                dr.Close();
            }
        }
    }
}
