using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Controls;
using altatec.Settings;
using eBay.Service.Core.Sdk;
using eBay.Service.Core.Soap;
using MySql.Data.MySqlClient;
using Xunit;

// Core, altatecClient and EbayCore are one static state per process: the tests take turns.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace altatec.Ebay.Tests
{
    public class EbayTests
    {
        private static object Scalar(string sql, params object[] values)
        {
            using (var conn = new MySqlConnection("Server=127.0.0.1;Port=3306;Database=ALTATEC;Uid=altatec;Pwd=;CharSet=utf8"))
            using (var cmd = new MySqlCommand(sql, conn))
            {
                for (int i = 0; i < values.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, values[i]);
                conn.Open();
                return cmd.ExecuteScalar();
            }
        }

        /// <summary>The user the program works as (registry Username) is there.</summary>
        private static void EnsureUser()
        {
            string user = Config.FromRegistry("Username");
            if (Convert.ToInt32(Scalar("SELECT COUNT(*) FROM s_user WHERE Username = @p0", user)) == 0)
                Scalar("INSERT INTO s_user (Username, Anrede, AnwenderInaktiv) VALUES (@p0, 'Herr', 0)", user);
        }

        private static OrderType Order(string tag, int record, bool paid)
        {
            var order = new OrderType
            {
                OrderID = "T18-" + tag,
                CreatedTime = DateTime.Now.AddDays(-1),
                BuyerUserID = "t18buyer" + tag,
                BuyerCheckoutMessage = "Bitte mit DHL",
                ShippingAddress = new AddressType { Name = "Anna Berg", Street1 = "Hauptstr. 1", PostalCode = "12345", CityName = "Musterstadt", Country = CountryCodeType.DE, Phone = "0123 4567" },
                ShippingDetails = new ShippingDetailsType { SellingManagerSalesRecordNumber = record, SellingManagerSalesRecordNumberSpecified = true },
                ShippingServiceSelected = new ShippingServiceOptionsType { ShippingServiceCost = new AmountType { Value = 4.8, currencyID = CurrencyCodeType.EUR } },
                TransactionArray = new TransactionTypeCollection
                {
                    new TransactionType
                    {
                        Buyer = new UserType { Email = "anna.berg@example.org" },
                        Item = new ItemType { ItemID = "110000001", SKU = "T18-" + tag, Title = "Testartikel " + tag },
                        QuantityPurchased = 2,
                        TransactionPrice = new AmountType { Value = 11.9, currencyID = CurrencyCodeType.EUR },
                        TransactionID = "1" + tag,
                        OrderLineItemID = "110000001-1" + tag
                    }
                },
                Subtotal = new AmountType { Value = 23.8, currencyID = CurrencyCodeType.EUR },
                Total = new AmountType { Value = 28.6, currencyID = CurrencyCodeType.EUR },
                AmountPaid = new AmountType { Value = 28.6, currencyID = CurrencyCodeType.EUR },
                CheckoutStatus = new CheckoutStatusType { PaymentMethod = BuyerPaymentMethodCodeType.PayPal }
            };
            if (paid)
            {
                order.PaidTime = DateTime.Now.AddHours(-20);
                order.PaidTimeSpecified = true;
            }
            return order;
        }

        [Fact]
        public void PaidOrdersAreImportedOnceIntoOrdersAndAddresses()
        {
            EnsureUser();
            Core.Init();
            altatecClient.Init();
            EbayCore.Init();

            string tag = Guid.NewGuid().ToString("N").Substring(0, 8);
            int paid = 900000000 + new Random().Next(9999999), unpaid = paid + 1;
            ApiServer server = ApiServer.At(EbayCore.ApiServerUrl);
            server.Orders.Add(Order(tag, paid, true));
            server.Orders.Add(Order(tag + "u", unpaid, false));
            try
            {
                using (var dialogs = new ErrorDialogs())
                {
                    new EbayManager().GetEbayOrders(new ListBox());
                    new EbayManager().GetEbayOrders(new ListBox());
                    Assert.Empty(dialogs.Texts);
                }

                Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM auftrag0 WHERE Webbestellnr = @p0 AND Erzeugnisgruppe = 'eBay'", paid)));
                Assert.Equal(0, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM auftrag0 WHERE Webbestellnr = @p0", unpaid)));
                object kunde = Scalar("SELECT ALTATECNummer FROM auftrag0 WHERE Webbestellnr = @p0", paid);
                Assert.Equal("Anna Berg", Scalar("SELECT FB1 FROM adressen WHERE ALTATECNummer = @p0 AND Sonstiges1 = @p1", kunde, "t18buyer" + tag));
                Assert.Equal(2.0, Convert.ToDouble(Scalar("SELECT p.Menge FROM auftragpos0 p JOIN auftrag0 a ON p.InterneAuftragsnummer = a.Nummer WHERE a.Webbestellnr = @p0", paid)));
            }
            finally
            {
                server.Orders.Clear();
                Scalar("DELETE p FROM auftragpos0 p JOIN auftrag0 a ON p.InterneAuftragsnummer = a.Nummer WHERE a.Webbestellnr IN (@p0, @p1)", paid, unpaid);
                Scalar("DELETE z FROM auftrag0zusatz z JOIN auftrag0 a ON z.Nummer = a.Nummer WHERE a.Webbestellnr IN (@p0, @p1)", paid, unpaid);
                Scalar("DELETE FROM auftrag0 WHERE Webbestellnr IN (@p0, @p1)", paid, unpaid);
                Scalar("DELETE FROM ecommerce_bestellungen WHERE BestellNr IN (@p0, @p1)", paid.ToString(), unpaid.ToString());
                Scalar("DELETE a, p FROM adressen a LEFT JOIN ansprechpartner p ON p.ALTATECNummer = a.ALTATECNummer WHERE a.Sonstiges1 LIKE @p0", "t18buyer" + tag + "%");
            }
        }

        [Fact]
        public void CategoriesAreStoredOnceWithTheirParent()
        {
            EnsureUser();
            Core.Init();
            altatecClient.Init();
            EbayCore.Init();

            string oben = new Random().Next(7000000, 7999999).ToString(), unten = "8" + oben.Substring(1);
            ApiServer server = ApiServer.At(EbayCore.ApiServerUrl);
            server.Categories.Add(new CategoryType { CategoryID = oben, CategoryName = "T18 Werkzeug", CategoryLevel = 1 });
            server.Categories.Add(new CategoryType { CategoryID = unten, CategoryName = "T18 Zangen", CategoryLevel = 2, CategoryParentID = new StringCollection(new[] { oben }) });
            try
            {
                using (var dialogs = new ErrorDialogs())
                {
                    new EbayManager().GetEbayCategories(new ListBox());
                    new EbayManager().GetEbayCategories(new ListBox());
                    Assert.Empty(dialogs.Texts);
                }

                Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM ecommerce_warengruppen WHERE ExternerProvider = 'ebay' AND ExterneID = @p0 AND ParentID = 0", oben)));
                Assert.Equal("T18 Zangen", Scalar("SELECT ExternerName FROM ecommerce_warengruppen WHERE ExterneID = @p0 AND ParentID = @p1", unten, oben));
            }
            finally
            {
                server.Categories.Clear();
                Scalar("DELETE FROM ecommerce_warengruppen WHERE ExterneID IN (@p0, @p1)", oben, unten);
            }
        }

        [Fact]
        public void UpdateSendsTheEanOfEachListedArticle()
        {
            EnsureUser();
            Core.Init();
            altatecClient.Init();
            EbayCore.Init();

            string ean = "40" + new Random().Next(10000000, 99999999);
            int nummer = Convert.ToInt32(Scalar("INSERT INTO artikel (ArtikelnummerKunde, EANCode, Hersteller, Herstellernummer) VALUES (@p0, @p0, 'T18', 'T18-1'); SELECT LAST_INSERT_ID();", ean));
            ApiServer server = ApiServer.At(EbayCore.ApiServerUrl);
            var listed = new ItemType { ItemID = "9" + ean };
            server.Items.Add(listed);
            try
            {
                Scalar("INSERT INTO ecommerce_artikel (Nummer, EbayID) VALUES (@p0, @p1)", nummer, listed.ItemID);
                new EbayManager().updateItems(new ListBox());

                Assert.Equal(ean, listed.ProductListingDetails?.EAN);
            }
            finally
            {
                server.Items.Remove(listed);
                Scalar("DELETE FROM ecommerce_artikel WHERE Nummer = @p0", nummer);
                Scalar("DELETE FROM artikel WHERE nummer = @p0", nummer);
            }
        }

        private static string Start(string args)
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(dir, "EbayHost.exe") + "\" " + args)
            {
                WorkingDirectory = dir,
                UseShellExecute = false,
                RedirectStandardOutput = true
            };
            using (Process p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd();
                Assert.True(p.WaitForExit(60000));
                Assert.True(p.ExitCode == 0, output);
                // The last line holds the mode (the data layer writes the columns it misses before it).
                string[] lines = output.Trim().Split('\n');
                return lines[lines.Length - 1].Trim();
            }
        }

        [Fact]
        public void CommandLineChoosesCategoriesOrOrders()
        {
            EnsureUser();
            Assert.Equal("categories False", Start("-c"));
            Assert.Equal("orders False", Start("-i"));
            Assert.Equal("orders True", Start("-c -i --auto"));
        }
    }
}
