/*
 * Reads the command line into static EbayCore settings, initializes logging and the core, client
 * and eBay layers, and then drives one eBay operation chosen by EbayCore.Mode. The constructor
 * sets the mode and values before any Init call. Window_Loaded then writes a mode-specific prompt
 * into listBox1 and relabels the start button. A click on that button runs the matching operation
 * on a new EbayManager, which writes its output into the same listBox1. In import mode with auto
 * set, the import runs on load and the application exits without waiting for a click.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using System.Runtime.CompilerServices;
using eBay.Service.Core.Soap;
using System.Linq;
using altatec.Options;
using altatec.DBObjects;


namespace altatec.Ebay
{
    /// <summary>
    /// Selects which branch Window_Loaded and btnStarten_Click take; orders has no branch of its
    /// own and is handled by the final else, as is any value not tested.
    /// </summary>
    public enum EbayInterfaceMode
    {
        products,
        orders,
        categories,
        info,
        itemInfo,
        itemUpdate,
        getListedItems,
        setShipped,
    }

    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>

    public partial class MainWindow : Window
    {
        /// <summary>
        /// The whole setup sits in one try block, so a failure in parsing or any Init step skips
        /// the steps after it and only shows the exception form; the window is still constructed.
        /// </summary>
        public MainWindow()
        {
            try
            {
                InitializeComponent();

                OptionSet o = new OptionSet() { { "auto", v => EbayCore.AutoMode = true } };
                 
                // Scans the raw arguments from index 1, skipping the executable path, and sets
                // AutoMode for a literal "--auto" independently of the OptionSet parse below.
                string[] args = Environment.GetCommandLineArgs();
                for (int i = 1; i < args.Length; i++)
                {
                    if (args[i] == "--auto")
                    {
                        EbayCore.AutoMode = true;
                    }
                }

                // Each flag option assigns EbayCore.Mode, so when several mode flags are given,
                // whichever handler runs last decides the mode.
                o.Add("e", v => EbayCore.Mode = EbayInterfaceMode.products);
                o.Add("products=|value=", v => EbayCore.Products = v);
                // Names ending in "=" take a value, and each "|" adds an alias such as value2; a
                // non-numeric value makes Int32.Parse throw inside the parse, and the outer catch
                // shows it.
                o.Add("d=|value2=", v => EbayCore.Durance = Int32.Parse(v));
                o.Add("q=|value3=", v => EbayCore.Quantity = Int32.Parse(v));
                o.Add("a=|value4=", v => EbayCore.Aufschlag = Int32.Parse(v));
                o.Add("aufschlag-eur=|value6=", v => EbayCore.AufschlagEuro = Double.Parse(v));
                // Only the exact value "1" turns the cascade on; any other value sets it to false.
                o.Add("cascade=|value7=", v => EbayCore.AufschlagErstProzDannEuro = v == "1");

                o.Add("i", v => EbayCore.Mode = EbayInterfaceMode.orders);
                o.Add("c", v => EbayCore.Mode = EbayInterfaceMode.categories);
                o.Add("g", v => EbayCore.Mode = EbayInterfaceMode.info);
                o.Add("info", v => EbayCore.Mode = EbayInterfaceMode.itemInfo);
                o.Add("id=|value5=", v => EbayCore.ItemID = v);
                o.Add("update", v => EbayCore.Mode = EbayInterfaceMode.itemUpdate);

                o.Add("getlisted", v => EbayCore.Mode = EbayInterfaceMode.getListedItems);

                o.Add("debug", v => EbayCore.DebugMode = true);

                o.Add("shipped", v => EbayCore.Mode = EbayInterfaceMode.setShipped);  // for tracking numbers

                // The command line is split on single spaces before parsing, so the executable
                // path becomes the first token.
                o.Parse(Environment.CommandLine.Split(' '));

                // Core.Init runs after parsing so it receives the fully populated option set;
                // EbayCore.Init then runs with the mode and values already set.
                // Logging is set up first so the start and done entries around EbayCore.Init are
                // recorded (the lines of MainWindow.xaml.cs, which stays out of the build).
                altatec.LogDesktop.Init();

                LogDesktop.Debug("EbayManager> start");
                Core.Init(o);
                // The eBay settings are read through altatec.Settings.Config.FromDatabase, which
                // uses the client's current database.
                altatecClient.Init(o);
                EbayCore.Init();

                LogDesktop.Debug("EbayManager> done");
            }
            catch (Exception e)
            {
                // The exception form is the only handling; the constructor then returns normally.
                Core.ShowExceptionForm(e);
            }
        }

        /// <summary>
        /// Runs synchronously on the UI thread with a wait cursor, creating a fresh EbayManager per
        /// click; the cursor is reset only after the chosen operation returns.
        /// </summary>
        private void btnStarten_Click(object sender, RoutedEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Wait;

            if (EbayCore.Mode == EbayInterfaceMode.products)     // Exportmode
            {
                _productExport();
            }
            else if (EbayCore.Mode == EbayInterfaceMode.categories)    // Kategoriemode
            {
                _categoriesLoader();
            }
            else if (EbayCore.Mode == EbayInterfaceMode.info)    // getEbayInfo
            {
                _showInfo();
            }
            else if (EbayCore.Mode == EbayInterfaceMode.itemInfo)
            {
                getItemInfo();
            }
            else if (EbayCore.Mode == EbayInterfaceMode.getListedItems)
            {
                _getListedItems();
            }
            else if (EbayCore.Mode == EbayInterfaceMode.itemUpdate)
            {
                _itemUpdate();
            }
            else if (EbayCore.Mode == EbayInterfaceMode.setShipped)
            {
                shippItems();
            }

            else         // Importmode
            {
                _orderImport();
            }

            this.Cursor = null;
        }

        private void _categoriesLoader()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.GetEbayCategories(listBox1);
        }

        private void _showInfo()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.GetEbayInfo(listBox1);
        }

        /// <summary>
        /// Products holds comma-separated article ids: "12,34" builds Artikel(12) and Artikel(34)
        /// and adds each with the same Durance and Quantity. An exception stops the loop, so
        /// articles before the failing id have already been added.
        /// </summary>
        private void _productExport()
        {
            EbayManager ebayManager = new EbayManager();
            try
            {
                // An empty Products string splits to one empty entry and fails in Int32.Parse with
                // FormatException; a null Products throws NullReferenceException here. Both are
                // caught below.
                foreach (string s in EbayCore.Products.Split(','))
                {
                    // A non-numeric id throws FormatException, which is caught and shown.
                    Artikel artikel = new Artikel(Int32.Parse(s));
                    ebayManager.AddProduct(artikel, EbayCore.Durance, EbayCore.Quantity, listBox1);
                }
            }
            catch (NullReferenceException e)
            {
                Core.ShowExceptionForm(e);
            }
            catch (FormatException e)
            {
                Core.ShowExceptionForm(e);
            }
        }

        private void _orderImport()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.GetEbayOrders(listBox1);
        }

        private void _itemUpdate()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.updateItems(listBox1);
        }

        private void _getListedItems()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.getListedItemsFromEbay(listBox1);
        }

        private void getItemInfo()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.getItemInfo(listBox1);
        }

        private void shippItems()
        {
            EbayManager ebayManager = new EbayManager();
            ebayManager.shippItems(listBox1);
        }

        /// <summary>
        /// Uses the same comma-separated parsing as _productExport, but only lists each article's
        /// customer number and variant count before the export starts.
        /// </summary>
        private void writeProductInfo()
        {
            listBox1.Items.Add("");
            listBox1.Items.Add("Folgende Artikel sind für den Export vorgemerkt:");
            foreach (string s in EbayCore.Products.Split(','))
            {
                Artikel artikel = new Artikel(Int32.Parse(s));
                listBox1.Items.Add(String.Format("{0} mit {1} Varianten", artikel.ArtikelNummerKunde, artikel.UnterVarianten.Count));
            }
           listBox1.Items.Add("");
        }

        private void btnBeenden_Click(object sender, RoutedEventArgs e)
        {
            Application.Current.Shutdown();
        }

        /// <summary>
        /// Runs the order import whatever EbayCore.Mode is set to.
        /// </summary>
        private void btnImport_Click(object sender, RoutedEventArgs e)
        {
            _orderImport();
        }

        /// <summary>
        /// Only entries whose text starts with "http" are opened, handing the text to
        /// Process.Start.
        /// </summary>
        private void listBox1_DoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            if (listBox1.SelectedItem != null && listBox1.SelectedItem.ToString().StartsWith("http"))
            {
                System.Diagnostics.Process.Start(listBox1.SelectedItem.ToString());
            }
        }

        /// <summary>
        /// Runs after the constructor has set EbayCore.Mode, and only prepares the prompt and
        /// button label, except in auto import.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (EbayCore.Mode == EbayInterfaceMode.products)
            {
                listBox1.Items.Add("ebay Artikelexport-Schnittstelle geladen.");

                // A bad product list is reported here but does not stop the window from loading;
                // the same parse fails again when export starts.
                try
                {
                    writeProductInfo();
                }
                catch (NullReferenceException ex)
                {
                    Core.ShowExceptionForm(ex);
                }
                catch (FormatException ex)
                {
                    Core.ShowExceptionForm(ex);
                }

                listBox1.Items.Add("'Export starten' klicken, um den Export zu beginnen...");
                btnStarten.Content = "Export starten";
            }
            else if (EbayCore.Mode == EbayInterfaceMode.categories)
            {
                listBox1.Items.Add("ebay Kategorien-Schnittstelle geladen.");
                listBox1.Items.Add("'Kategorien laden' klicken, um die Kategorien zu laden...");
                btnStarten.Content = "Kategorien laden";
            }
            else if (EbayCore.Mode == EbayInterfaceMode.getListedItems)
            {
                listBox1.Items.Add("ebay Gelistete Artikel Schnittstelle geladen.");
                listBox1.Items.Add("'Artikel aktualisieren' klicken, um den Vorgang zu starten...");
                btnStarten.Content = "Artikel aktualisieren";
            }
            else if (EbayCore.Mode == EbayInterfaceMode.itemUpdate)
            {
                listBox1.Items.Add("ebay Artikel Update Schnittstelle geladen.");
                listBox1.Items.Add("'Artikel aktualisieren' klicken, um den Vorgang zu starten...");
                btnStarten.Content = "Artikel aktualisieren";
            }
            else if (EbayCore.Mode == EbayInterfaceMode.setShipped)
            {
                listBox1.Items.Add("ebay Trackingnummern geladen.");
                listBox1.Items.Add("'Export starten' klicken, Trackingnummern zu senden...");
                btnStarten.Content = "Export starten";
            }
            else if (EbayCore.Mode == EbayInterfaceMode.info || EbayCore.Mode == EbayInterfaceMode.itemInfo)
            {
                listBox1.Items.Add("ebay Info-Schnittstelle geladen.");
                listBox1.Items.Add("'Info laden' klicken, um die Informationen zu laden...");
                btnStarten.Content = "Info laden";
            }
            else       // Import
            {
                listBox1.Items.Add("ebay Bestellimport-Schnittstelle geladen.");
                listBox1.Items.Add("'Import starten' klicken, um den Import zu beginnen...");
                btnStarten.Content = "Import starten";

                // AutoMode is honoured only in this import branch; in every other mode the user
                // still has to press the start button.
                if (EbayCore.AutoMode)
                {
                    _orderImport();

                    // Shutdown follows the synchronous import, so the process ends once all orders
                    // have been fetched.
                    Application.Current.Shutdown();
                }
            }
        }
    }
}
