/*
 * Builds a WPF window that takes a document path as its first command-line argument, hands it to
 * the view model as DocumentUri and offers two menus of targets to which the document can be
 * filed. The constructor creates the view model, loads the XAML, sets the DataContext and fills
 * both menus. Only after that does it read the argument, so sPDFDatei is set before a selection
 * handler can use it. Each handler picks the chosen Menue by its Name and passes sPDFDatei to a
 * brinoFen.altatecClass method. It closes the window if that call does not throw, and always
 * clears the selection. Exceptions inside the handlers are swallowed and leave the window open.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom.Compiler;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
namespace altatec.dms
{
    [DesignerGenerated()]
    public partial class MainWindow : Window
    {
        MainWindowViewModel mainWindowViewModel;
        /// <summary>
        /// Path of the document to file, taken from the command line by CheckArgs; every handler
        /// passes this value on unchanged.
        /// </summary>
        string sPDFDatei;

        public MainWindow()
        {

            mainWindowViewModel = new MainWindowViewModel();
            sPDFDatei = "";

            this.InitializeComponent();
            // The DataContext must be set before the menus are filled, so the bindings pick up the
            // lbSource and lbSource2 notifications raised below.
            this.DataContext = mainWindowViewModel;

            PopulateMenue1();
            PopulateMenue2();

            // CheckArgs also sets sPDFDatei as a side effect, so it must run before DocumentUri is
            // built from that field.
            if (CheckArgs() == true)
            {
                try
                {
                    // A relative path is resolved first; a malformed path throws. The catch reports
                    // it as a missing file and closes the window once it has loaded.
                    mainWindowViewModel.DocumentUri = new Uri(System.IO.Path.GetFullPath(sPDFDatei));
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    brinoFen.altatecClass.MsgBox2("Konnte Datei '" + sPDFDatei + "' nicht finden! Programm wird beendet.", MessageBoxButton.OK, "Information!", MessageBoxImage.Hand, MessageBoxOptions.None);
                    this.Loaded += (s, a) => this.Close();
                    ProjectData.ClearProjectError();
                }
            }
            else
            {
                // Without an argument only this message is shown; DocumentUri stays null and the
                // window is not closed here.
                brinoFen.altatecClass.MsgBox2("Datei nicht gefunden." + Environment.NewLine + "Programm wird beendet.", MessageBoxButton.OK, "Information!", MessageBoxImage.Hand, MessageBoxOptions.None);
            }
        }
        private void PopulateMenue1()
        {
            ObservableCollection<Menue> myListBoxItemSource = new ObservableCollection<Menue>();
            string sBild = "";

            sBild = "pack://application:,,,/altatec.dms;component/Assets/bestellung.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zur Bestellung", Beschreibung = "aktuelles Dokument in die Dokumenten-", Beschreibung2 = "verwaltung von altatec kopieren.", Bild = sBild });

            sBild = "pack://application:,,,/altatec.dms;component/Assets/artikelstamm2.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zum Artikel", Beschreibung = "aktuelles Dokument in die Dokumenten-", Beschreibung2 = "verwaltung von altatec kopieren.", Bild = sBild });

            sBild = "pack://application:,,,/altatec.dms;component/Assets/projekt_verzeichnis.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zum Projekt", Beschreibung = "aktuelles Dokument in die Dokumenten-", Beschreibung2 = "verwaltung von altatec kopieren.", Bild = sBild });

            sBild = "pack://application:,,,/altatec.dms;component/Assets/info_db.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zur Infodatenbank", Beschreibung = "aktuelles Dokument in die Infodatenbank", Beschreibung2 = "von altatec kopieren.", Bild = sBild });

            // Setting null first makes the binding see two separate changes, even if the same
            // collection instance were assigned again.
            mainWindowViewModel.lbSource2 = null;	//bindet auch das ListboxSelected
            mainWindowViewModel.lbSource2 = myListBoxItemSource;	//die eigentliche befüllung
        }

        /// <summary>
        /// The names added here are the ones matched in ListView1_SelectionChanged, while
        /// PopulateMenue1's names are matched in ListView2_SelectionChanged.
        /// </summary>
        private void PopulateMenue2()
        {
            ObservableCollection<Menue> myListBoxItemSource = new ObservableCollection<Menue>();
            string sBild = "";
            sBild = "pack://application:,,,/altatec.dms;component/Assets/emismann4.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zur Adresse (Korrespondenz)", Beschreibung = "aktuelles Dokument in die Kunden-", Beschreibung2 = "korrespondenz von altatec kopieren.", Bild = sBild });
            sBild = "pack://application:,,,/altatec.dms;component/Assets/emismann4.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zur Adresse", Beschreibung = "aktuelles Dokument in die Dokumenten-", Beschreibung2 = "verwaltung von altatec kopieren.", Bild = sBild });
            sBild = "pack://application:,,,/altatec.dms;component/Assets/angebot.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zum Angebot", Beschreibung = "aktuelles Dokument in die Dokumenten-", Beschreibung2 = "verwaltung von altatec kopieren.", Bild = sBild });
            sBild = "pack://application:,,,/altatec.dms;component/Assets/auftrag.ico";
            myListBoxItemSource.Add(new Menue { Name = "Zum Auftrag", Beschreibung = "aktuelles Dokument in die Dokumenten-", Beschreibung2 = "verwaltung von altatec kopieren.", Bild = sBild });

            mainWindowViewModel.lbSource = null;	//bindet auch das ListboxSelected
            mainWindowViewModel.lbSource = myListBoxItemSource;     //die eigentliche befüllung
        }
        bool CheckArgs()
        {
            string[] args;
            args = Environment.GetCommandLineArgs();
            // args[0] is the program's own path, so args[1] is the first real argument; any
            // further arguments are ignored.
            sPDFDatei = args.Length > 1 ? args[1] : "";
            // A binary comparison with an empty string, so any non-empty argument counts, even one
            // naming a file that does not exist.
            if (Operators.CompareString(sPDFDatei, "", false) != 0)
            {
                return true;
            }
            else
            {
                return false;
            }

        }

        private void ListView1_SelectionChanged(System.Object sender, SelectionChangedEventArgs e)
        {
            try
            {
                // Reads SelectedItem through late binding on sender and casts it to Menue. When
                // the selection has just been reset to null, item is null and item.Name throws,
                // which the outer catch absorbs.
                Menue item = (Menue)NewLateBinding.LateGet(sender, null, "SelectedItem", new object[] { }, null, null, null);

                // A name that matches no case does nothing, but the selection is still cleared at
                // the end.
                switch (item.Name ?? "")
                {
                    case "Zur Adresse (Korrespondenz)":
                        {
                            try
                            {
                                string sBetreffData = sPDFDatei;
                                string sBetreff;
                                // InStrRev gives the 1-based position of the last backslash, and
                                // used as a 0-based start index it skips the backslash. For
                                // "C:\a\Rechnung.v2.pdf" the position is 5, the substring is
                                // "Rechnung.v2.pdf" and splitting at '.' leaves "Rechnung". A path
                                // without a backslash is offered whole, extension included.
                                if (sBetreffData.Contains("\\"))
                                {
                                    sBetreffData = sBetreffData.Substring(Strings.InStrRev(sBetreffData, @"\", -1, CompareMethod.Binary));

                                    if (sBetreffData.Contains("."))
                                    {
                                        string[] lines = sBetreffData.Split('.');
                                        sBetreffData = lines[0];
                                    }
                                }
                                // InputBox returns an empty string when cancelled or left blank;
                                // both cases fall back to the placeholder subject below.
                                sBetreffData = Interaction.InputBox("Bitte geben Sie ein Betreff!", "Abfrage!", sBetreffData, -1, -1);
                                switch (string.IsNullOrEmpty(sBetreffData))
                                {
                                    case true:
                                        {
                                            sBetreff = "-Dokument muss noch zugewiesen werden!-";
                                            break;
                                        }
                                    default:
                                        {
                                            sBetreff = sBetreffData;
                                            break;
                                        }
                                }

                                string altatec = "";

                                altatec = brinoFen.altatecClass.getREG("SUCHE", "");
                                // Drops the last 13 characters of the registry value and appends
                                // the executable name. A 20-character value keeps its first 7
                                // characters, and a value shorter than 13 characters throws into
                                // the inner catch, so the window stays open.
                                altatec = altatec.Substring(0, altatec.Length - 13);
                                altatec += "ALTATEC_.EXE";

                                if (brinoFen.altatecClass.FileExists(altatec))
                                {
                                    // The result is read from the ReturnASPSuche registry value
                                    // only after this call returns; a blank result files nothing.
                                    brinoFen.altatecClass.ShellWait(altatec, "ASPSuche", ProcessWindowStyle.Normal);
                                    string sReturn;
                                    sReturn = brinoFen.altatecClass.getREG("ReturnASPSuche", "");
                                    if (Operators.CompareString(sReturn.Trim(), "", false) != 0)
                                    {
                                        long lngASPNummer;
                                        // Starting value handed by reference to getASPName, which
                                        // may overwrite it and sBetreff before both are passed on
                                        // to SaveAdressDokumentInDokument.
                                        lngASPNummer = 999999999;
                                        string sASPName;
                                        // A non-numeric return value makes ToLong throw; the inner
                                        // catch then skips both the filing and Close.
                                        long AID = Conversions.ToLong(sReturn);
                                        sASPName = brinoFen.altatecClass.getASPName(AID, ref lngASPNummer, ref  sBetreff);

                                        brinoFen.altatecClass.SaveAdressDokumentInDokument(sASPName, sReturn, sBetreff, Conversions.ToString(lngASPNummer), "", sPDFDatei, "");
                                    }
                                }
                                // Reached whether or not the executable exists or a value came
                                // back, so the window closes even when nothing was filed.
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                    case "Zur Adresse":
                        {
                            try
                            {
                                // Like the other plain targets, passes a category string, the
                                // document path, null and the literal "betreff". Close is skipped
                                // if the save call throws.
                                brinoFen.altatecClass.SaveDokumentInDokument("Adresse", sPDFDatei, null, "betreff");
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                    case "Zum Angebot":
                        {
                            try
                            {
                                brinoFen.altatecClass.SaveDokumentInDokument("Angebot", sPDFDatei, null, "betreff");
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                    case "Zum Auftrag":
                        {
                            try
                            {
                                brinoFen.altatecClass.SaveDokumentInDokument("Auftrag", sPDFDatei, null, "betreff");
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
            // Clearing the selection lets the same entry be chosen again. It also raises
            // SelectionChanged once more with a null item, which the catch above absorbs.
            ListView1.SelectedItem = null;
        }

        private void ListView2_SelectionChanged(System.Object sender, SelectionChangedEventArgs e)
        {

            try
            {
                Menue item = (Menue)NewLateBinding.LateGet(sender, null, "SelectedItem", new object[] { }, null, null, null);

                switch (item.Name ?? "")
                {
                    case "Zur Bestellung":
                        {
                            try
                            {
                                brinoFen.altatecClass.SaveDokumentInDokument("Bestell", sPDFDatei, null, "betreff");
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                    case "Zum Artikel":
                        {
                            try
                            {
                                brinoFen.altatecClass.SaveDokumentInDokument("Artikel", sPDFDatei, null, "betreff");
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                    case "Zum Projekt":
                        {
                            try
                            {
                                brinoFen.altatecClass.SaveDokumentInDokument("Projekt", sPDFDatei, null, "betreff");
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                    case "Zur Infodatenbank":
                        {
                            try
                            {
                                // The info database target uses its own save method, with no
                                // subject argument.
                                brinoFen.altatecClass.SaveDokumentInInfoDB("InfoDB", sPDFDatei, null);
                                Close();
                            }
                            catch (Exception ex)
                            {
                                ProjectData.SetProjectError(ex);
                                ProjectData.ClearProjectError();
                            }

                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
            // Same reset as in ListView1_SelectionChanged, with the same extra null-item event.
            ListView2.SelectedItem = null;
        }
    }
}
