' When the window loads, this code fills the address selection form with its choices and lists the
' saved selections in a grid. The load handler reads the column names of the adressen and
' ansprechpartner tables from the database schema, relabels some of them through Feldcheck, drops
' a fixed set of names, and binds the result to the filter and sort combo boxes. It also fills the
' conjunction and sort-direction lists, builds the column list held in Zusatz, and sets fixed
' control widths. The grid's Loaded handler reads every description from sql_selects into
' sListBeschreibung, and the count of that list decides whether the delete button is enabled. A
' double-click on the grid calls aktuallisieren and then re-checks that count.
Imports System.Windows
Imports Telerik.Windows.Data
Imports Telerik.Windows.Controls
Imports ADODB

Partial Public Class AddressSelectionWindow
    Inherits Global.System.Windows.Window

    ' These controls are declared by Adressenselektion.xaml (x:Name); this older copy stays out of the build.
#If False Then
    ''' <summary>
    ''' Nothing in this block is compiled, so editing these declarations changes no control; the
    ''' handlers below work on the XAML controls that have the same names.
    ''' </summary>
    Friend WithEvents ColumnSelector1 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo1 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text1Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text1Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo2 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo2 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text2Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text2Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo3 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo3 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text3Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text3Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo4 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo4 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text4Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text4Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo5 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo5 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text5Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text5Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo6 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo6 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text6Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text6Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo7 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo7 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text7Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text7Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo8 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo8 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text8Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text8Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo9 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents ConjunctionCombo9 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text9Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text9Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents FieldCombo10 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Text10Box1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Text10Box2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Sortieren1 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Sortieren2 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Sortieren3 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Richtung1 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Richtung2 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Richtung3 As Global.System.Windows.Controls.ComboBox
    Friend WithEvents cmdErgebniseAnzeigen As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdStringsAnzeigen As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdgeo As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdselection As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdErgebniseAnzeigen2 As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdStringsAnzeigen2 As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdgeo2 As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdselection2 As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdUmkreis As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdAufheben As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdSpeichern As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdAbbrechen As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cmdLoeschen As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents DataGrid As Global.Telerik.Windows.Controls.RadGridView
#End If

    ''' <summary>
    ''' Runs the whole set-up in one pass: Lesen, InitializeComponent and Verstecken first, then the
    ''' schema query, filtering and binding. Every list is bound by reference, so all combos of one
    ''' kind show the same list instance.
    ''' </summary>
    Private Sub MainWindow_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Lesen()
        InitializeComponent()
        ' The recordset and connection are local to this handler and are closed on both the
        ' success path and the error path.
        Dim sdatenbank_rs As New ADODB.Recordset
        Dim sdatenbank_cn As New ADODB.Connection
        Verstecken()
        Try
            ' DISTINCT makes a column name that exists in both tables appear only once. The
            ' Columns alias is the field name read in the loop below.
            sSQLString = "Select DISTINCT COLUMN_NAME AS Columns FROM information_schema.COLUMNS where `TABLE_NAME` in ('adressen', 'ansprechpartner') "

            sdatenbank_cn.Open(brinoFen.altatecClass.mySQL_ConnString)
            ' A client-side cursor loads the whole result into the client. ADO then gives a static
            ' cursor whatever cursor type is requested, so the EOF/MoveNext loop reads a fixed
            ' snapshot.
            sdatenbank_rs.CursorLocation = CursorLocationEnum.adUseClient
            sdatenbank_rs.Open(sSQLString, sdatenbank_cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do Until sdatenbank_rs.EOF
                ' Each name goes through Feldcheck before it is stored, so FB1, FB2, FB3,
                ' TelefonBem and Telefon3Bem are listed under their display labels, not their
                ' column names.
                Adressenlist.Add(Feldcheck(sdatenbank_rs.Fields("Columns").Value.ToString))
                sdatenbank_rs.MoveNext()
            Loop
            sdatenbank_rs.Close()
            sdatenbank_cn.Close()

        Catch ex As Exception
            ' The full exception text is shown, and execution then continues past the Try block.
            ' Any names read before the failure stay in Adressenlist, and the combos are still
            ' bound, possibly with a partial or empty list.
            MessageBox.Show(ex.ToString)
            ' State is checked before each Close because closing an ADO object that is already
            ' closed raises an error.
            If sdatenbank_rs.State <> ObjectStateEnum.adStateClosed Then sdatenbank_rs.Close()
            If sdatenbank_cn.State <> ObjectStateEnum.adStateClosed Then sdatenbank_cn.Close()
        End Try
        ' Each Remove drops one entry that matches exactly; a name that is not in the list leaves
        ' the list unchanged. Removals compare against the labels that Feldcheck produced, so
        ' hiding a relabelled column needs its label (for example "Firmenbezeichnung 1"), not FB1.
        ' The first eight names removed here are the ones whose class members are added back
        ' afterwards.
        Adressenlist.Remove("ABC")
        Adressenlist.Remove("Adressart")
        Adressenlist.Remove("Adressgruppe")
        Adressenlist.Remove("Attraktivitätsfaktor")
        Adressenlist.Remove("Brachne")
        Adressenlist.Remove("Firmengroesse")
        Adressenlist.Remove("Kontakt")
        Adressenlist.Remove("Vertreter")
        Adressenlist.Remove("Abteilung")
        Adressenlist.Remove("AdressartASP")
        Adressenlist.Remove("AID")
        Adressenlist.Remove("Anrede")
        Adressenlist.Remove("Anrede_Brief")
        Adressenlist.Remove("AnsprechpartnerNachname")
        Adressenlist.Remove("AnsprechpartnerVorname")
        Adressenlist.Remove("AnsprechpartnerVorname_verwenden")
        Adressenlist.Remove("Attraktivitätsfaktor2")
        Adressenlist.Remove("AusweisAusstellungsdatum")
        Adressenlist.Remove("AusweisAusstellungsort")
        Adressenlist.Remove("AusweisBehörde")
        Adressenlist.Remove("AusweisDukument")
        Adressenlist.Remove("AusweisGueltigBis")
        Adressenlist.Remove("AusweisNummer")
        Adressenlist.Remove("Beruf")
        Adressenlist.Remove("Bild")
        Adressenlist.Remove("BriefFaxEmail")
        Adressenlist.Remove("BriefFaxMahnungen")
        Adressenlist.Remove("BruttoKunde")
        Adressenlist.Remove("CleverreachGesperrtJN")
        Adressenlist.Remove("DMOffen")
        Adressenlist.Remove("DSGVO_AnfrageGesendetAm")
        Adressenlist.Remove("DSGVO_Status")
        Adressenlist.Remove("altatecKundeJN")
        Adressenlist.Remove("altatecKundeJNaktiv")
        Adressenlist.Remove("emiswebKundeJN")
        Adressenlist.Remove("altatec_UpdateJN")
        Adressenlist.Remove("Fahrthinweis")
        Adressenlist.Remove("Famiilienstand")
        Adressenlist.Remove("Funktion")
        Adressenlist.Remove("Fuzzy")
        Adressenlist.Remove("GEBMonat")
        Adressenlist.Remove("Geburtsname")
        Adressenlist.Remove("Geburtsort")
        Adressenlist.Remove("Geburtstag")
        Adressenlist.Remove("GeprueftJN")
        Adressenlist.Remove("Gueterstand")
        Adressenlist.Remove("Hauspostcode")
        Adressenlist.Remove("KHKKZ")
        Adressenlist.Remove("KHKNr1")
        Adressenlist.Remove("KHKNr2")
        Adressenlist.Remove("Kredit")
        Adressenlist.Remove("Kurzname")
        Adressenlist.Remove("LieferantenPortoDM")
        Adressenlist.Remove("LieferantenPortoFreiDM")
        Adressenlist.Remove("LizenzBem")
        Adressenlist.Remove("LizenzenCRM")
        Adressenlist.Remove("LizenzenERP")
        Adressenlist.Remove("LizenzenMT")
        Adressenlist.Remove("LizenzenOulSync")
        Adressenlist.Remove("LizenzenShop")
        Adressenlist.Remove("LizenzenWEB")
        Adressenlist.Remove("LizenzenShop")
        Adressenlist.Remove("LizenzenOulSync")
        Adressenlist.Remove("LizenzenZeiterfassung")
        Adressenlist.Remove("MobilJN")
        Adressenlist.Remove("Mobiltelefon")
        Adressenlist.Remove("Nationalität")
        Adressenlist.Remove("NichtKreditwuerdigJN")
        Adressenlist.Remove("OLID")
        Adressenlist.Remove("PMobilJN")
        Adressenlist.Remove("Prioritaet")
        Adressenlist.Remove("PTelefonJN")
        Adressenlist.Remove("P_Bemerkung")
        Adressenlist.Remove("P_E-Mail")
        Adressenlist.Remove("P_Internet")
        Adressenlist.Remove("P_Land")
        Adressenlist.Remove("P_Mobil")
        Adressenlist.Remove("P_Ort")
        Adressenlist.Remove("P_PLZ")
        Adressenlist.Remove("P_Strasse")
        Adressenlist.Remove("P_Telefax")
        Adressenlist.Remove("P_Telefon")
        Adressenlist.Remove("ReferenzJN")
        Adressenlist.Remove("SAP")
        Adressenlist.Remove("SkypeAdresse")
        Adressenlist.Remove("Sonstiges4")
        Adressenlist.Remove("Sonstiges5")
        Adressenlist.Remove("Sonstiges6")
        Adressenlist.Remove("SonstigesText09")
        Adressenlist.Remove("SonstigesText10")
        Adressenlist.Remove("Sort")
        Adressenlist.Remove("Sperre_Brief")
        Adressenlist.Remove("Sperre_EMail")
        Adressenlist.Remove("Sperre_SMS")
        Adressenlist.Remove("Sperre_Telefax")
        Adressenlist.Remove("Sperre_Telefon")
        Adressenlist.Remove("Steckbrief")
        Adressenlist.Remove("SteuerdatenFinanzamt")
        Adressenlist.Remove("SteuerdatenSteuernummer")
        Adressenlist.Remove("Telefon2Bem")
        Adressenlist.Remove("TEMP")
        Adressenlist.Remove("Teppichetikett_Datum_JN")
        Adressenlist.Remove("Titel")
        Adressenlist.Remove("Ue0")
        Adressenlist.Remove("Ue1")
        Adressenlist.Remove("Ue2")
        Adressenlist.Remove("Ue3")
        Adressenlist.Remove("Ue4")
        Adressenlist.Remove("Ue5")
        Adressenlist.Remove("Ue6")
        Adressenlist.Remove("Ue7")
        Adressenlist.Remove("Ue8")
        Adressenlist.Remove("Ue9")
        Adressenlist.Remove("Ue10")
        Adressenlist.Remove("Ue11")
        Adressenlist.Remove("Ue12")
        Adressenlist.Remove("Ue13")
        Adressenlist.Remove("Ue14")
        Adressenlist.Remove("Ue15")
        Adressenlist.Remove("Ue16")
        Adressenlist.Remove("Ue17")
        Adressenlist.Remove("Ue18")
        Adressenlist.Remove("Ue19")
        Adressenlist.Remove("Ue20")
        Adressenlist.Remove("Ue21")
        Adressenlist.Remove("Ue22")
        Adressenlist.Remove("Ue23")
        Adressenlist.Remove("Ue24")
        Adressenlist.Remove("Ue25")
        Adressenlist.Remove("Ue26")
        Adressenlist.Remove("Ue27")
        Adressenlist.Remove("Ue28")
        Adressenlist.Remove("Ue29")
        Adressenlist.Remove("Ue30")
        Adressenlist.Remove("Ue31")
        Adressenlist.Remove("Ue32")
        Adressenlist.Remove("Ue33")
        Adressenlist.Remove("Ue34")
        Adressenlist.Remove("Ue35")
        Adressenlist.Remove("Ue36")
        Adressenlist.Remove("Ue37")
        Adressenlist.Remove("Ue38")
        Adressenlist.Remove("Ue39")
        Adressenlist.Remove("Ue40")
        Adressenlist.Remove("Ue41")
        Adressenlist.Remove("Ue42")
        Adressenlist.Remove("Ue43")
        Adressenlist.Remove("Ue44")
        Adressenlist.Remove("Ue45")
        Adressenlist.Remove("Ue46")
        Adressenlist.Remove("Ue47")
        Adressenlist.Remove("Ue48")
        Adressenlist.Remove("Ue49")
        Adressenlist.Remove("Ue50")
        Adressenlist.Remove("VPartnerJN")
        Adressenlist.Remove("WahrenumsatzGesamtEuro")
        Adressenlist.Remove("WahrenumsatzLJEuro")
        Adressenlist.Remove("WahrenumsatzVJEuro")
        Adressenlist.Remove("webshoppwd")
        Adressenlist.Remove("WVGekuendigtJN")
        Adressenlist.Remove("WVJN")
        Adressenlist.Remove("WVPremiumJN")
        Adressenlist.Remove("WVZusatz")
        Adressenlist.Remove("WVZusatzJN")
        Adressenlist.Remove("Zähler")
        Adressenlist.Remove("____Seite_6_____")
        ' Removing the empty string drops an entry whose name is blank.
        Adressenlist.Remove("")
        ' These add the current values of the eight class members with these names, not the
        ' literal column names just removed. Whatever those members hold when the window loads is
        ' what the combos show.
        Adressenlist.Add(ABC)
        Adressenlist.Add(Adressart)
        Adressenlist.Add(Adressgruppe)
        Adressenlist.Add(Attraktivitätsfaktor)
        Adressenlist.Add(Brachne)
        Adressenlist.Add(Firmengroesse)
        Adressenlist.Add(Kontakt)
        Adressenlist.Add(Vertreter)
        ' Sortlist gets a copy of every entry present at this point: the filtered schema names
        ' plus the eight member values. For example, if 40 schema names remain after filtering,
        ' Sortlist gets 48 entries, and Adressenlist ends with 51 after the three additions below.
        ' So "Adressgruppe 2", "Adressgruppe 3" and "Artikelnummer" can be chosen as filter fields
        ' but not as sort keys.
        For i = 0 To (Adressenlist.Count - 1)
            Sortlist.Add(Adressenlist(i))
        Next
        Adressenlist.Add("Adressgruppe 2")
        Adressenlist.Add("Adressgruppe 3")
        Adressenlist.Add("Artikelnummer")
        ' Sorting after the additions places the three extra entries alphabetically among the
        ' others, using the default string comparison.
        Adressenlist.Sort()

        ' All ten field combos share this one list instance, so a later change to Adressenlist
        ' affects every row alike.
        ColumnSelector1.ItemsSource = Adressenlist
        FieldCombo2.ItemsSource = Adressenlist
        FieldCombo3.ItemsSource = Adressenlist
        FieldCombo4.ItemsSource = Adressenlist
        FieldCombo5.ItemsSource = Adressenlist
        FieldCombo6.ItemsSource = Adressenlist
        FieldCombo7.ItemsSource = Adressenlist
        FieldCombo8.ItemsSource = Adressenlist
        FieldCombo9.ItemsSource = Adressenlist
        FieldCombo10.ItemsSource = Adressenlist

        ' The three sort combos share Sortlist. It is sorted in place right after binding, on the
        ' same instance the combos already hold.
        Sortieren1.ItemsSource = Sortlist
        Sortieren2.ItemsSource = Sortlist
        Sortieren3.ItemsSource = Sortlist
        Sortlist.Sort()

        ' The empty first entry lets a row be left without a conjunction. There are nine
        ' conjunction combos for ten field rows; the tenth row has none.
        Bindungslist.Add("")
        Bindungslist.Add("und")
        Bindungslist.Add("oder")
        ConjunctionCombo1.ItemsSource = Bindungslist
        ConjunctionCombo2.ItemsSource = Bindungslist
        ConjunctionCombo3.ItemsSource = Bindungslist
        ConjunctionCombo4.ItemsSource = Bindungslist
        ConjunctionCombo5.ItemsSource = Bindungslist
        ConjunctionCombo6.ItemsSource = Bindungslist
        ConjunctionCombo7.ItemsSource = Bindungslist
        ConjunctionCombo8.ItemsSource = Bindungslist
        ConjunctionCombo9.ItemsSource = Bindungslist

        ' One two-entry direction list is shared by the three direction combos.
        Richtugslist.Add("aufsteigend")
        Richtugslist.Add("absteigend")
        Richtung1.ItemsSource = Richtugslist
        Richtung2.ItemsSource = Richtugslist
        Richtung3.ItemsSource = Richtugslist

        ' Zusatz is a comma-separated list of columns, each qualified with the temporaer alias.
        ' Every fragment except the last ends in a comma, and the last ends with a space and no
        ' comma, so the whole string can stand at the end of a select list. Only SStufe and E-Mail
        ' are aliased. E-Mail needs backticks because of its hyphen, and the alias EMail gives it
        ' a name without one.
        Zusatz = "temporaer.ALTATECNummer, temporaer.SStufe As SStufe, temporaer.ABC, temporaer.ABCKunde, temporaer.ABEmailAdresse, temporaer.ABViaEmailJN, temporaer.Adressart, temporaer.Adressgruppe, temporaer.DMOffen, "
        Zusatz &= "temporaer.Angelegt_am, temporaer.Angelegt_von, temporaer.AnredeA, temporaer.Firmengroesse, temporaer.attraktivitätsfaktor, temporaer.AuftragsMemo, temporaer.AuftragZusatzText, "
        Zusatz &= "temporaer.Bank, temporaer.BasisNr, temporaer.Beguenstigter1, temporaer.Beguenstigter2, temporaer.Bemerkung, temporaer.TelefonBem, temporaer.BesuchenAlleXTage, temporaer.BIC, temporaer.BLZ, temporaer.Brachne, "
        Zusatz &= "temporaer.Bundesland, temporaer.CCNummer, temporaer.CCSort, temporaer.CCStatus, temporaer.CCTermin, temporaer.CCUser, temporaer.Chance, temporaer.customers_email, temporaer.customers_id, "
        Zusatz &= "temporaer.dblEKNebenkosten, temporaer.dblEKZoll,temporaer.dblLiefGUmsatz, temporaer.dblLiefNettoTage, temporaer.dblLiefSkontoProzent, temporaer.dblLiefSkontoTage, temporaer.dblMindestBestellWert, "
        Zusatz &= "temporaer.dblMindestverkaufsWert, temporaer.EigeneKundenNr, temporaer.`E-Mail` As EMail, temporaer.EOL, temporaer.EuroOffen, temporaer.FIBUKontonummer, temporaer.FB1, "
        Zusatz &= "temporaer.FB2, temporaer.FB3, temporaer.Telefon3Bem, temporaer.Geändert_am, temporaer.Geändert_von, temporaer.GeplanteSteigerung, temporaer.HasChanged, "
        Zusatz &= "temporaer.HatLieferadrJN, temporaer.Home, temporaer.IBAN, temporaer.Internet, temporaer.IstLieferJN, temporaer.IstSollPrognose, temporaer.KontoNummer, temporaer.KopienAB, temporaer.KopienGS, "
        Zusatz &= "temporaer.KopienLI, temporaer.KopienRG, temporaer.KreditCardCVC, temporaer.KreditCardJahr, temporaer.KreditCardMonat, temporaer.KreditCardNr, temporaer.KreditCardTyp, temporaer.KreditEuro, temporaer.KreditwuerdigJN, "
        Zusatz &= "temporaer.Kundenart, temporaer.Kundennummer, temporaer.Kundenstatus, temporaer.Land, temporaer.LetzteAktion_AM, temporaer.LetzteAktion_Von, temporaer.LetzteGN, temporaer.LetzterBesuch, "
        Zusatz &= "temporaer.LetzterBesuchVon, temporaer.Lieferantennummer, temporaer.LieferantenPortoEuro, temporaer.LieferantenPortoFreiEuro, temporaer.Lieferantenrabatt, temporaer.Lieferart, "
        Zusatz &= "temporaer.Lieferbedingungen, temporaer.LLieferart, temporaer.LLieferbedingungen, temporaer.LogoJN, temporaer.LZahlungsbedingungen, temporaer.Mahndurchschnitt, temporaer.MandantreferenzArt, "
        Zusatz &= "temporaer.MandantreferenzDatum, temporaer.Mandantreferenznummer, temporaer.MatchCode, temporaer.MindermengenzuschlagJN, temporaer.MwSt, temporaer.NaechsterBesuch, temporaer.NichtKreditwürdigJN, "
        Zusatz &= "temporaer.Niederlassung, temporaer.Oeffentlich, temporaer.Ort, temporaer.Ortszeit, temporaer.PLZ, temporaer.Postfach, temporaer.Postfach_PLZ, temporaer.Postfach_verwenden, temporaer.Preisgruppe, "
        Zusatz &= "temporaer.Privat, temporaer.Rabatt1, temporaer.Rabatt2, temporaer.Rabatt3, temporaer.Rabatt4, temporaer.RabattGruppe, temporaer.RngEmailAdresse, temporaer.RngViaEmailJN, temporaer.SammelRechnungJN, "
        Zusatz &= "temporaer.SammelRngTage, temporaer.SBASPName, temporaer.SBASPNummer, temporaer.SBJN, temporaer.SBMethode, temporaer.SBVorlage, temporaer.SBWNJN, temporaer.Serienbrief, temporaer.SkontoProzent, "
        Zusatz &= "temporaer.SkontoZiel, temporaer.Soll, temporaer.Sonstiges1, temporaer.Sonstiges2, temporaer.Sonstiges3, temporaer.SonstigesDate01, temporaer.SonstigesDate02, temporaer.SonstigesDate03, "
        Zusatz &= "temporaer.SonstigesDate04, temporaer.SonstigesDatum01, temporaer.SonstigesDatum02, temporaer.SonstigesDatum03, temporaer.SonstigesDatum04, temporaer.SonstigesDatum05, temporaer.SonstigesDBL01, "
        Zusatz &= "temporaer.SonstigesDBL02, temporaer.SonstigesDBL03, temporaer.SonstigesDBL04, temporaer.SonstigesDouble01, temporaer.SonstigesDouble02, temporaer.SonstigesJN01, temporaer.SonstigesJN02, "
        Zusatz &= "temporaer.SonstigesJN03, temporaer.SonstigesJN04, temporaer.SonstigesJN05, temporaer.SonstigesJN06, temporaer.SonstigesJN07, temporaer.SonstigesJN08, temporaer.SonstigesJN09, "
        Zusatz &= "temporaer.SonstigesJN10, temporaer.SonstigesJN11, temporaer.SonstigesJN16, temporaer.SonstigesMemo01, temporaer.SonstigesMemo02, temporaer.SonstigesMemo03, temporaer.SonstigesMemo04, "
        Zusatz &= "temporaer.SonstigesMemo05, temporaer.SonstigesMemo06, temporaer.SonstigesMemo07, temporaer.SonstigesMemo08, temporaer.SonstigesMemo09, temporaer.SonstigesMemo10, temporaer.SonstigesText01, "
        Zusatz &= "temporaer.SonstigesText02, temporaer.SonstigesText03, temporaer.SonstigesText04, temporaer.SonstigesText05, temporaer.SonstigesText06, temporaer.SonstigesText07, temporaer.SonstigesText08, "
        Zusatz &= "temporaer.SonstigesText11, temporaer.SonstigesText12, temporaer.StammRufNummer, temporaer.Steuernummer, temporaer.SteuerSchluessel, temporaer.Strasse, temporaer.Strasse2, "
        Zusatz &= "temporaer.Telefax, temporaer.TelefaxBuchhaltung, temporaer.Telefon, temporaer.Telefon2, temporaer.Telefon3, temporaer.TempJN, temporaer.TourGebiet, temporaer.TransportversProzenz, "
        Zusatz &= "temporaer.TStamp, temporaer.UnterAdressgruppe, temporaer.UPSKdNr, temporaer.UPSQVNEmail, temporaer.USTID, temporaer.USTIDBezeichnung, temporaer.Vertreter, temporaer.Waehrung, "
        Zusatz &= "temporaer.Wahrenumsatzgesamt, temporaer.Wahrenumsatzlj, temporaer.Wahrenumsatzvj, temporaer.WEBKennwort, temporaer.WEBLogin, temporaer.Kontakt, temporaer.ZahlOffen, "
        Zusatz &= "temporaer.Zahlungsbedingungen, temporaer.Zahlungsgewohnheiten, temporaer.Zahlungsziel, temporaer.ZahlWahrenumsatzGesamt, temporaer.ZahlWahrenumsatzLJ, temporaer.ZahlWahrenumsatzVJ, "
        Zusatz &= "temporaer.ZahlWahrenumsatzVVJ, temporaer.ZahlWahrenumsatzVVVJ, temporaer.Zollnummer "

        ' These widths are set in code after InitializeComponent, so they replace any widths given
        ' in the XAML each time the window loads.
        cmdUmkreis.Width = 343
        cmdSpeichern.Width = 153
        cmdAufheben.Width = 185
        cmdAbbrechen.Width = 185
        cmdLoeschen.Width = 153
        cmdErgebniseAnzeigen.Width = 160
        cmdErgebniseAnzeigen2.Width = 160
        cmdselection.Width = 262
        cmdselection2.Width = 262
        cmdStringsAnzeigen.Width = 235
        cmdStringsAnzeigen2.Width = 235
        cmdgeo.Width = 130
        cmdgeo2.Width = 130

        ' All twenty range text boxes, two per field row for rows one to ten, are narrowed to 15
        ' units here.
        Text1Box2.Width = 15
        Text1Box1.Width = 15

        Text2Box1.Width = 15
        Text2Box2.Width = 15

        Text3Box1.Width = 15
        Text3Box2.Width = 15

        Text4Box1.Width = 15
        Text4Box2.Width = 15

        Text5Box1.Width = 15
        Text5Box2.Width = 15

        Text6Box1.Width = 15
        Text6Box2.Width = 15

        Text7Box1.Width = 15
        Text7Box2.Width = 15

        Text8Box1.Width = 15
        Text8Box2.Width = 15

        Text9Box1.Width = 15
        Text9Box2.Width = 15

        Text10Box1.Width = 15
        Text10Box2.Width = 15
    End Sub


#Region "DataGrid"

    ''' <summary>
    ''' Fills the grid with one item per row of sql_selects. Only the Beschreibung column is read,
    ''' and each value is wrapped in a BeschreibungClass item. Items are added to sListBeschreibung,
    ''' which this handler does not clear first. The count of that list then drives the delete
    ''' button.
    ''' </summary>
    Private Sub DataGrid_Loaded(sender As Object, e As RoutedEventArgs) Handles DataGrid.Loaded
        Dim sdatenbank_rs As New ADODB.Recordset
        Dim sdatenbank_cn As New ADODB.Connection
        ' The German tooltip tells the user that a double-click refreshes the table and that
        ' Ctrl+F searches it. The double-click behaviour is the MouseDoubleClick handler below.
        DataGrid.ToolTip = "Tipp:" & vbNewLine & "1. Zur Aktualisierung der Tabelle: Machen Sie einen Doppelklick auf die Tabelle. " & vbNewLine & " 2. Zum Suchen in der Tabelle drücken Sie Strg+F ."
        Try
            sSQLString = "SELECT Beschreibung FROM sql_selects;"

            sdatenbank_cn.Open(brinoFen.altatecClass.mySQL_ConnString)

            ' As in the load handler, the client-side cursor makes the read loop work on a static
            ' snapshot.
            sdatenbank_rs.CursorLocation = CursorLocationEnum.adUseClient

            sdatenbank_rs.Open(sSQLString, sdatenbank_cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            With sdatenbank_rs
                Do Until .EOF
                    ' Database nulls pass through DBNullConverterString before being stored, so
                    ' every item gets a string value from that converter rather than a raw DBNull.
                    sListBeschreibung.Add(New BeschreibungClass With {.Beschreibung = brinoFen.altatecClass.DBNullConverterString(sdatenbank_rs.Fields("Beschreibung").Value)})
                    .MoveNext()
                Loop
            End With
            ' The grid is bound only after the loop finishes. If the query or the loop fails, this
            ' line is skipped and the grid gets no items source here.
            DataGrid.ItemsSource = sListBeschreibung
            sdatenbank_rs.Close()
            sdatenbank_cn.Close()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            If sdatenbank_rs.State <> ObjectStateEnum.adStateClosed Then sdatenbank_rs.Close()
            If sdatenbank_cn.State <> ObjectStateEnum.adStateClosed Then sdatenbank_cn.Close()
        End Try

        ' The count check runs after the Try block, so it also runs when loading failed. In that
        ' case it reflects whatever sListBeschreibung held. With no entries, the delete button
        ' gets icon value 444 and is disabled; otherwise it gets 443 and is enabled.
        If sListBeschreibung.Count = 0 Then
            cmdLoeschen.Icon = 444
            ' The string is turned into a Boolean by Visual Basic's implicit conversion when
            ' assigned to IsEnabled.
            cmdLoeschen.IsEnabled = "False"
        Else
            cmdLoeschen.Icon = 443
            cmdLoeschen.IsEnabled = "True"
        End If
    End Sub

    ''' <summary>
    ''' Calls aktuallisieren and then sets the delete button's enabled state from the new count of
    ''' sListBeschreibung. Unlike the Loaded handler, it sets only IsEnabled and leaves the icon as
    ''' it is.
    ''' </summary>
    Private Sub DataGrid_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DataGrid.MouseDoubleClick
        aktuallisieren()

        If sListBeschreibung.Count = 0 Then
            cmdLoeschen.IsEnabled = "False"
        Else
            cmdLoeschen.IsEnabled = "True"
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Maps five raw column names to display labels by exact string comparison; every other name is
    ''' returned unchanged. The checks run in sequence, but no label equals another input, so at
    ''' most one mapping applies. For example, "TelefonBem" becomes "Bemerkung 1", "Telefon3Bem"
    ''' becomes "Firmenschalter", and "Ort" comes back as "Ort".
    ''' </summary>
    Private Function Feldcheck(ByVal sFeld As String) As String
        If sFeld = "FB1" Then
            sFeld = "Firmenbezeichnung 1"
        End If
        If sFeld = "FB2" Then
            sFeld = "Firmenbezeichnung 2"
        End If
        If sFeld = "FB3" Then
            sFeld = "Firmenbezeichnung 3"
        End If
        If sFeld = "Telefon3Bem" Then
            sFeld = "Firmenschalter"
        End If
        If sFeld = "TelefonBem" Then
            sFeld = "Bemerkung 1"
        End If
        Return sFeld
    End Function

End Class
