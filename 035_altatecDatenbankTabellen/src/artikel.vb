Imports altatec.MVVM
Partial Public Class artikel
    Inherits EntitieBase
    ''' <summary>
    ''' Item record with one backing field per table column. Every setter shown here stores the
    ''' value first and then calls NotifyPropertyChanged with the property's name. Nummer starts
    ''' at -1 while the other Long fields start at 0, so a record built with New() reports -1
    ''' until a number is set.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Under New() this stays Nothing. The long constructor fills it from its second parameter.
    ''' Nothing here checks it against Nummer or for uniqueness, so two records can carry the same
    ''' text.
    ''' </summary>
    Private _ArtikelNummerKunde As String
    ''' <summary>
    ''' Like every String field, it accepts Nothing, an empty string or text of any length, since
    ''' neither the constructor nor the setter checks it.
    ''' </summary>
    Private _Artikelbezeichnung As String
    ''' <summary>
    ''' Leaves every field at its type default except Nummer, which stays -1. Strings are
    ''' Nothing, numbers are 0 and dates are DateTime.MinValue. No default prices, flags or
    ''' dates are filled in here.
    ''' </summary>
    Public Sub New()
        ' The EntitieBase constructor runs first. Field initializers such as the one setting
        ' _Nummer to -1 run only after this call returns, so the -1 is in place when New() hands
        ' back the object.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Takes every column by position. Many neighbouring parameters share a type: String
    ''' prices, Integer flags, Double stock figures and Long price lists. If two of them are
    ''' passed in swapped order, the call still compiles and each value lands in the other's
    ''' field, so callers must follow this exact order. The dates are non-nullable DateTime, so
    ''' a caller holding a database NULL has to pick a value before calling.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal artikelnummerkunde As String, ByVal artikelbezeichnung As String, ByVal mengeneinheit As String, ByVal preis As String, ByVal preiseuro As String, ByVal ertragskonten As String, ByVal ertragskontentext As String, ByVal geändert_von As String, ByVal geändert_am As DateTime, ByVal angelegt_von As String, ByVal angelegt_am As DateTime, ByVal kundennnummer As Long, ByVal kundenname As String, ByVal matchcode As String, ByVal warengruppe As String, ByVal provision As String, ByVal ekpreis As String, ByVal ekpreiseuro As String, ByVal minvkpreis As String, ByVal minvkpreiseuro As String, ByVal stammartikel As Integer, ByVal mandant As Long, ByVal kategorienummer As Long, ByVal kategoriename As String, ByVal mwst As String, ByVal mindestbestellmenge As String, ByVal artikelbezeichnunge As String, ByVal artikelbeschreibung As String, ByVal artikelbeschreibunge As String, ByVal lieferzeittage As String, ByVal variantennummer As String, ByVal stammvariante As Integer, ByVal variantenname1 As String, ByVal variantenname2 As String, ByVal grundpreis2dm As String, ByVal grundpreis2euro As String, ByVal grundpreis3dm As String, ByVal grundpreis3euro As String, ByVal untervariante As Integer, ByVal webexport As Integer, ByVal temp As Long, ByVal dblekdm As Double, ByVal dblekeuro As Double, ByVal variantennummer2 As String, ByVal variantennummer1 As String, ByVal bestand As String, ByVal mindestbestand As String, ByVal bestandreserviert As String, ByVal bestandbestellt As String, ByVal warenzollnummer As String, ByVal preisliste As Integer, ByVal seriennummerjn As Integer, ByVal dblpreisdem As Double, ByVal dblpreiseur As Double, ByVal lbewertung As Integer, ByVal lagerbewertung As String, ByVal dbllagerbewertung As Double, ByVal gesamtrabatt As Integer, ByVal me_x_stueck As Long, ByVal lbewertung2 As Integer, ByVal sonstigesjn01 As Integer, ByVal sonstigesjn02 As Integer, ByVal sonstigesjn03 As Integer, ByVal sonstigesjn04 As Integer, ByVal sonstigesjn05 As Integer, ByVal sonstigesjn06 As Integer, ByVal sonstigesjn07 As Integer, ByVal sonstigesjn08 As Integer, ByVal sonstigesjn09 As Integer, ByVal sonstigesjn10 As Integer, ByVal sonstigestext01 As String, ByVal sonstigestext02 As String, ByVal sonstigestext03 As String, ByVal sonstigestext04 As String, ByVal sonstigestext05 As String, ByVal sonstigestext06 As String, ByVal sonstigestext07 As String, ByVal sonstigestext08 As String, ByVal sonstigestext09 As String, ByVal sonstigestext10 As String, ByVal sonstigesmemo01 As String, ByVal sonstigesmemo02 As String, ByVal sonstigesmemo03 As String, ByVal sonstigesmemo04 As String, ByVal sonstigesmemo05 As String, ByVal sonstigesmemo06 As String, ByVal sonstigesmemo07 As String, ByVal sonstigesmemo08 As String, ByVal sonstigesmemo09 As String, ByVal sonstigesmemo10 As String, ByVal hauptartikeljn As Integer, ByVal dblbestand As Double, ByVal dblminbestand As Double, ByVal dblauftragbestand As Double, ByVal dbltotalbestand As Double, ByVal dblproduktionbestand As Double, ByVal dblbestelltbestand As Double, ByVal barcode As String, ByVal eancode As String, ByVal products_id As Long, ByVal dblbestellt As Double, ByVal bestellnummern As String, ByVal option1 As Long, ByVal option2 As Long, ByVal option3 As Long, ByVal option4 As Long, ByVal option5 As Long, ByVal gewicht As Long, ByVal sollbestand As Double, ByVal verpackung As String, ByVal stueck As Long, ByVal herstellernummer As String, ByVal chargen As Integer, ByVal preisliste2 As Integer, ByVal preisliste3 As Integer, ByVal preisliste4 As Integer, ByVal preisliste5 As Integer, ByVal kontonummer As String, ByVal ekmin As Double, ByVal ekmax As Double, ByVal ekmittel1 As Double, ByVal ekmittel2 As Double, ByVal eklast As Double, ByVal preistemp As Double, ByVal inventar As Double, ByVal inventaralt As Double, ByVal inventarfaktor As Double, ByVal rabattgruppe As Double, ByVal hoch As Double, ByVal breit As Double, ByVal tief As Double, ByVal artbezkurz As String, ByVal plpreis1 As Double, ByVal plpreis2 As Double, ByVal anzpackstuecke As String, ByVal tempselect As Integer, ByVal artikelgruppe As String, ByVal ersatzarno As String, ByVal mengevpe As Double, ByVal grundpreis4euro As String, ByVal grundpreis5euro As String, ByVal grundpreis6euro As String, ByVal warengruppe2 As String, ByVal grundpreis1prozent As Double, ByVal grundpreis2prozent As Double, ByVal grundpreis3prozent As Double, ByVal grundpreis4prozent As Double, ByVal grundpreis5prozent As Double, ByVal grundpreis6prozent As Double, ByVal hersteller As String, ByVal shopjn As Integer, ByVal neuervk1 As Double, ByVal neuervk2 As Double, ByVal neuervk3 As Double, ByVal neuervk4 As Double, ByVal neuervk5 As Double, ByVal neuervk6 As Double, ByVal neuervkgueltigab As DateTime, ByVal eol As Integer, ByVal dbldurchschnittspreis As Double, ByVal durchschnittspreis As String, ByVal pcsimportjn As Integer, ByVal www As String, ByVal katalogseite As String, ByVal mkz As String, ByVal tstamp As DateTime, ByVal warengruppe3 As String, ByVal warengruppe4 As String, ByVal warengruppe5 As String, ByVal pfadbilder As String, ByVal pfadurl As String, ByVal pfadbilder2 As String, ByVal pfadbilder3 As String, ByVal pfadbilder4 As String, ByVal pfadbilder5 As String, ByVal pfaddownloaddatei1 As String, ByVal pfaddownloaddatei2 As String, ByVal artikelwarengruppenid As Long, ByVal kundentext01 As String, ByVal kundentext02 As String, ByVal kundentext03 As String, ByVal hauptlieferant As Long, ByVal kostenträger As String, ByVal pfadbilderwawi As String, ByVal dbllifo As Double, ByVal temptext As String, ByVal nettogewicht As Double, ByVal eargewicht As Double, ByVal verpgewichtpapier As Double, ByVal verpgewichtfolie As Double, ByVal verpgewichtmetall As Double, ByVal dblbestandsoll As Double, ByVal dblfifo As Double, ByVal tempjanein As Integer, ByVal vk_chf As String, ByVal vk_usd As String, ByVal endverbraucher_eur As String, ByVal endverbraucher_chf As String, ByVal endverbraucher_usd As String, ByVal tempbestlager As String, ByVal zubehoergruppe As String, ByVal dblmittlerer24mon As Double, ByVal intrahandel_export_jn As Integer, ByVal earkategorie As String, ByVal earrücklaufquote As String, ByVal earlebensdauer As String, ByVal earentsorgungskosten As Double, ByVal earartikeljn As Integer, ByVal notiz As String, ByVal sonderartikeljn As Integer, ByVal attributetemplate As String, ByVal htmltemplate As String, ByVal lagerjn As Integer, ByVal preisliste6 As Long, ByVal preisliste7 As Long, ByVal preisliste8 As Long, ByVal preisliste9 As Long, ByVal preisliste10 As Long, ByVal preisliste11 As Long, ByVal preisliste12 As Long, ByVal preisliste13 As Long, ByVal preisliste14 As Long, ByVal preisliste15 As Long, ByVal preisliste16 As Long, ByVal preisliste17 As Long, ByVal preisliste18 As Long, ByVal preisliste19 As Long, ByVal preisliste20 As Long, ByVal dbllegierungszuschlag As Double, ByVal dblmindermengenzuschlag As Double, ByVal wartungspflichtjn As Integer, ByVal profilzylinderlaenge As Double, ByVal endverbraucher_kd1 As String, ByVal endverbraucher_kd2 As String, ByVal endverbraucher_kd3 As String, ByVal endverbraucher_kd4 As String, ByVal endverbraucher_kd5 As String, ByVal endverbraucher_kd6 As String, ByVal durchschittverkaufmenge As Double, ByVal reichweite As Double, ByVal variantenueberschrift1 As Long, ByVal variantenueberschrift2 As Long, ByVal ausschreibungstextkurz As String, ByVal ausschreibungstextlang As String, ByVal letzteinventur As DateTime)
        ' The _Nummer = -1 initializer runs right after this call and before the assignments
        ' below. The passed nummer then overwrites it, so the record holds whatever was passed,
        ' including 0.
        MyBase.New()
        ' Values go straight into the backing fields rather than through the properties.
        ' Building a record therefore raises no change notifications, and a bound view sees
        ' these values only when it first reads them.
        _Nummer = nummer
        _ArtikelNummerKunde = artikelnummerkunde
        _Artikelbezeichnung = artikelbezeichnung
        ' Each assignment copies one parameter into the field of the same name. Adding a column
        ' therefore means a new field, a new parameter at the matching position and a new line
        ' here, or the field stays at its default.
        _Mengeneinheit = mengeneinheit
        _Preis = preis
        _PreisEuro = preiseuro
        _Ertragskonten = ertragskonten
        _ErtragskontenText = ertragskontentext
        _Geändert_Von = geändert_von
        ' A DateTime.MinValue passed here is stored unchanged. Later code cannot tell a real
        ' creation or change date from a placeholder chosen for a database NULL.
        _Geändert_Am = geändert_am
        _Angelegt_Von = angelegt_von
        _Angelegt_Am = angelegt_am
        ' The three-n spelling is shared by the parameter, the field and the property. A column
        ' map written by name has to use the same spelling.
        _Kundennnummer = kundennnummer
        _Kundenname = kundenname
        _Matchcode = matchcode
        _Warengruppe = warengruppe
        ' Provision is stored as text like the prices. Any percentage or amount in it stays
        ' unparsed.
        _Provision = provision
        _EKPreis = ekpreis
        _EKPreisEuro = ekpreiseuro
        _MinVKPreis = minvkpreis
        _MinVKPreisEuro = minvkpreiseuro
        ' StammArtikel and Stammvariante are Integers sitting among String parameters. An argument
        ' of the wrong type, such as a String, only gets through when implicit conversion is
        ' allowed.
        _StammArtikel = stammartikel
        ' Mandant and Kategorienummer are adjacent Long parameters, so swapping them compiles and
        ' silently stores each value in the other field.
        _Mandant = mandant
        _Kategorienummer = kategorienummer
        _Kategoriename = kategoriename
        _MwSt = mwst
        _MindestBestellMenge = mindestbestellmenge
        ' The fields ending in E are independent copies of Artikelbezeichnung and
        ' Artikelbeschreibung. Nothing fills one from the other, so an empty E field stays empty.
        _ArtikelbezeichnungE = artikelbezeichnunge
        _Artikelbeschreibung = artikelbeschreibung
        _ArtikelbeschreibungE = artikelbeschreibunge
        ' LieferzeitTage is a String, so a day count arrives as text and is never checked for
        ' being numeric or non-negative.
        _LieferzeitTage = lieferzeittage
        _Variantennummer = variantennummer
        _Stammvariante = stammvariante
        _Variantenname1 = variantenname1
        _Variantenname2 = variantenname2
        ' The DM and Euro versions of the same price level are separate String fields. Nothing
        ' here converts one into the other or keeps them in step.
        _Grundpreis2DM = grundpreis2dm
        _Grundpreis2Euro = grundpreis2euro
        _Grundpreis3DM = grundpreis3dm
        _Grundpreis3Euro = grundpreis3euro
        ' Untervariante and WEBExport are consecutive Integer parameters, and swapping them goes
        ' unnoticed by the compiler.
        _Untervariante = untervariante
        _WEBExport = webexport
        ' _TEMP is a Long and is set only here and by nothing else in this class.
        _TEMP = temp
        ' dblEKDM and dblEKEuro are Doubles, while EKPreis and EKPreisEuro are Strings. The two
        ' pairs are filled from separate arguments, so they can disagree.
        _dblEKDM = dblekdm
        _dblEKEuro = dblekeuro
        ' The parameter order is variantennummer2 before variantennummer1. A caller that
        ' passes them in the order 1, 2 swaps the two fields without any compile error.
        _Variantennummer2 = variantennummer2
        _Variantennummer1 = variantennummer1
        ' Bestand and the three following stock fields are consecutive String parameters, so an
        ' order mistake among them compiles cleanly.
        _Bestand = bestand
        _MindestBestand = mindestbestand
        _BestandReserviert = bestandreserviert
        _BestandBestellt = bestandbestellt
        ' The customs number is kept as text, so leading zeros survive, as they would not in a
        ' numeric field.
        _Warenzollnummer = warenzollnummer
        ' Preisliste through Preisliste5 are Integer, while Preisliste6 through Preisliste20
        ' are Long. A value above 2,147,483,647 therefore fits only in the later ones.
        _Preisliste = preisliste
        _SeriennummerJN = seriennummerjn
        ' dblPreisDEM and dblPreisEUR are Double counterparts of the String prices Preis and
        ' PreisEuro. Each is stored from its own argument without cross-checking.
        _dblPreisDEM = dblpreisdem
        _dblPreisEUR = dblpreiseur
        ' LBewertung and LBewertung2 are both Integers, but their parameters are five positions
        ' apart, with Lagerbewertung, dblLagerbewertung, GesamtRabatt and ME_X_Stueck between
        ' them.
        _LBewertung = lbewertung
        _Lagerbewertung = lagerbewertung
        _dblLagerbewertung = dbllagerbewertung
        _GesamtRabatt = gesamtrabatt
        ' ME_X_Stueck is a Long, so a fractional quantity has to be converted before the call, and
        ' the fraction is lost.
        _ME_X_Stueck = me_x_stueck
        _LBewertung2 = lbewertung2
        ' The ten SonstigesJN parameters run 01 to 10 in ascending order, as do the Text and Memo
        ' groups. A caller built from a loop over the column index must keep that order.
        _SonstigesJN01 = sonstigesjn01
        _SonstigesJN02 = sonstigesjn02
        _SonstigesJN03 = sonstigesjn03
        _SonstigesJN04 = sonstigesjn04
        _SonstigesJN05 = sonstigesjn05
        _SonstigesJN06 = sonstigesjn06
        _SonstigesJN07 = sonstigesjn07
        _SonstigesJN08 = sonstigesjn08
        _SonstigesJN09 = sonstigesjn09
        _SonstigesJN10 = sonstigesjn10
        ' SonstigesText and SonstigesMemo are both plain String fields. No length limit separates
        ' a text field from a memo field here.
        _SonstigesText01 = sonstigestext01
        _SonstigesText02 = sonstigestext02
        _SonstigesText03 = sonstigestext03
        _SonstigesText04 = sonstigestext04
        _SonstigesText05 = sonstigestext05
        _SonstigesText06 = sonstigestext06
        _SonstigesText07 = sonstigestext07
        _SonstigesText08 = sonstigestext08
        _SonstigesText09 = sonstigestext09
        _SonstigesText10 = sonstigestext10
        _SonstigesMemo01 = sonstigesmemo01
        _SonstigesMemo02 = sonstigesmemo02
        _SonstigesMemo03 = sonstigesmemo03
        _SonstigesMemo04 = sonstigesmemo04
        _SonstigesMemo05 = sonstigesmemo05
        _SonstigesMemo06 = sonstigesmemo06
        _SonstigesMemo07 = sonstigesmemo07
        _SonstigesMemo08 = sonstigesmemo08
        _SonstigesMemo09 = sonstigesmemo09
        _SonstigesMemo10 = sonstigesmemo10
        ' HauptArtikelJN follows the JN convention of an Integer flag. Any value, not just 0 or 1,
        ' is stored.
        _HauptArtikelJN = hauptartikeljn
        ' The six Double stock figures are independent. dblTotalBestand is not computed from
        ' dblBestand, dblAuftragBestand or the others, so each holds only its own argument.
        _dblBestand = dblbestand
        _dblMinBestand = dblminbestand
        _dblAuftragBestand = dblauftragbestand
        _dblTotalBestand = dbltotalbestand
        _dblProduktionBestand = dblproduktionbestand
        _dblBestelltBestand = dblbestelltbestand
        ' BarCode and EANCode are adjacent String parameters, and a swap between them compiles.
        ' Neither value is checked for length or digits.
        _BarCode = barcode
        _EANCode = eancode
        ' products_id is a Long kept alongside Nummer. The two are separate fields, and nothing
        ' links them.
        _products_id = products_id
        _dblBestellt = dblbestellt
        _Bestellnummern = bestellnummern
        ' Option1 to Option5 are five consecutive Longs, so the compiler cannot catch a shifted
        ' argument anywhere in this run.
        _Option1 = option1
        _Option2 = option2
        _Option3 = option3
        _Option4 = option4
        _Option5 = option5
        ' Gewicht takes a Long, so a weight such as 2.5 has to become a whole number before the
        ' call. NettoGewicht further down keeps fractions.
        _Gewicht = gewicht
        ' SollBestand is a Double, separate from dblBestandSoll further down. The two are filled
        ' from different parameters and are not kept equal.
        _SollBestand = sollbestand
        _Verpackung = verpackung
        _Stueck = stueck
        _Herstellernummer = herstellernummer
        _Chargen = chargen
        ' Preisliste2 to Preisliste5 are assigned here, well apart from Preisliste at its earlier
        ' position and Preisliste6 to Preisliste20 near the end of the list.
        _Preisliste2 = preisliste2
        _Preisliste3 = preisliste3
        _Preisliste4 = preisliste4
        _Preisliste5 = preisliste5
        _Kontonummer = kontonummer
        ' EKMin, EKMax, EKMittel1, EKMittel2 and EKLast are stored as given. No check ensures
        ' EKMin is at most EKMax or that a mean lies between them.
        _EKMin = ekmin
        _EKMax = ekmax
        _EKMittel1 = ekmittel1
        _EKMittel2 = ekmittel2
        _EKLast = eklast
        _PreisTemp = preistemp
        ' Inventar, InventarAlt and InventarFaktor are independent Doubles. Nothing here
        ' multiplies one by another or moves the current value into the old one.
        _Inventar = inventar
        _InventarAlt = inventaralt
        _InventarFaktor = inventarfaktor
        _Rabattgruppe = rabattgruppe
        ' Height, width and depth are three adjacent Doubles. Passing them in another order swaps
        ' the dimensions without any error, and negative values are accepted.
        _Hoch = hoch
        _Breit = breit
        _Tief = tief
        _ArtBezKurz = artbezkurz
        _PLPreis1 = plpreis1
        _PLPreis2 = plpreis2
        ' AnzPackstuecke is a String although it sits among numeric fields, so a count arrives as
        ' text.
        _AnzPackstuecke = anzpackstuecke
        _TempSelect = tempselect
        _Artikelgruppe = artikelgruppe
        _ErsatzArNo = ersatzarno
        _MengeVPE = mengevpe
        ' Grundpreis4Euro to Grundpreis6Euro have no DM partner, unlike levels 2 and 3 assigned
        ' earlier.
        _Grundpreis4Euro = grundpreis4euro
        _Grundpreis5Euro = grundpreis5euro
        _Grundpreis6Euro = grundpreis6euro
        _Warengruppe2 = warengruppe2
        ' The six Prozent Doubles are stored as passed. A value of 10 and a value of 0.10 are both
        ' accepted, since nothing fixes the scale.
        _Grundpreis1Prozent = grundpreis1prozent
        _Grundpreis2Prozent = grundpreis2prozent
        _Grundpreis3Prozent = grundpreis3prozent
        _Grundpreis4Prozent = grundpreis4prozent
        _Grundpreis5Prozent = grundpreis5prozent
        _Grundpreis6Prozent = grundpreis6prozent
        _Hersteller = hersteller
        _ShopJN = shopjn
        ' NeuerVK1 to NeuerVK6 are six consecutive Doubles, so an off-by-one shift in the caller's
        ' list moves every price one level.
        _NeuerVK1 = neuervk1
        _NeuerVK2 = neuervk2
        _NeuerVK3 = neuervk3
        _NeuerVK4 = neuervk4
        _NeuerVK5 = neuervk5
        _NeuerVK6 = neuervk6
        ' A DateTime.MinValue here is stored like any other date.
        _NeuerVKGueltigAb = neuervkgueltigab
        _EOL = eol
        _dblDurchschnittspreis = dbldurchschnittspreis
        ' dblDurchschnittspreis and Durchschnittspreis are adjacent and differ only in type. A
        ' numeric average passed as text still lands in the String field.
        _Durchschnittspreis = durchschnittspreis
        _PCSImportJN = pcsimportjn
        _WWW = www
        _Katalogseite = katalogseite
        _MKZ = mkz
        ' TStamp is set from the argument only. Neither the constructor nor any setter refreshes
        ' it when values change.
        _TStamp = tstamp
        _Warengruppe3 = warengruppe3
        _Warengruppe4 = warengruppe4
        _Warengruppe5 = warengruppe5
        ' The picture, URL and download paths are plain text. No file or address is checked for
        ' existence or format.
        _PfadBilder = pfadbilder
        _PfadURL = pfadurl
        _PfadBilder2 = pfadbilder2
        _PfadBilder3 = pfadbilder3
        _PfadBilder4 = pfadbilder4
        _PfadBilder5 = pfadbilder5
        _PfadDownloadDatei1 = pfaddownloaddatei1
        _PfadDownloadDatei2 = pfaddownloaddatei2
        ' ArtikelWarengruppenID is a numeric key, while Warengruppe to Warengruppe5 hold text.
        ' Nothing here checks that the ID and the texts agree.
        _ArtikelWarengruppenID = artikelwarengruppenid
        _KundenText01 = kundentext01
        _KundenText02 = kundentext02
        _KundenText03 = kundentext03
        ' HauptLieferant is a Long, so a supplier reference kept as text elsewhere must be
        ' converted before the call.
        _HauptLieferant = hauptlieferant
        _Kostenträger = kostenträger
        _PfadBilderWAWI = pfadbilderwawi
        ' dblLIFO and dblFIFO are filled from separate parameters eight positions apart, and
        ' neither is derived from stock or purchase prices here.
        _dblLIFO = dbllifo
        _TempText = temptext
        ' NettoGewicht, EARGewicht and the three VerpGewicht fields are five consecutive Doubles,
        ' so the compiler cannot catch a misordering among them.
        _NettoGewicht = nettogewicht
        _EARGewicht = eargewicht
        _VerpGewichtPapier = verpgewichtpapier
        _VerpGewichtFolie = verpgewichtfolie
        _VerpGewichtMetall = verpgewichtmetall
        _dblBestandSoll = dblbestandsoll
        _dblFIFO = dblfifo
        _TempJaNein = tempjanein
        ' The CHF and USD prices and the three Endverbraucher prices are consecutive Strings. A
        ' currency shift in the caller's order goes unnoticed.
        _VK_CHF = vk_chf
        _VK_USD = vk_usd
        _Endverbraucher_EUR = endverbraucher_eur
        _Endverbraucher_CHF = endverbraucher_chf
        _Endverbraucher_USD = endverbraucher_usd
        _TEMPBestLager = tempbestlager
        _Zubehoergruppe = zubehoergruppe
        _dblMittlerer24Mon = dblmittlerer24mon
        ' intrahandel_export_jn keeps its lower-case spelling in both field and parameter, unlike
        ' most names here.
        _intrahandel_export_jn = intrahandel_export_jn
        _EARKategorie = earkategorie
        _EARRücklaufquote = earrücklaufquote
        _EARLebensdauer = earlebensdauer
        ' EAREntsorgungskosten is a Double between String EAR fields, so Rücklaufquote and
        ' Lebensdauer stay as text while the costs are numeric.
        _EAREntsorgungskosten = earentsorgungskosten
        _EARArtikelJN = earartikeljn
        _Notiz = notiz
        _SonderartikelJN = sonderartikeljn
        ' AttributeTemplate and HTMLTemplate are stored verbatim. No markup is parsed or escaped
        ' here.
        _AttributeTemplate = attributetemplate
        _HTMLTemplate = htmltemplate
        _LagerJN = lagerjn
        ' Preisliste6 to Preisliste20 are fifteen consecutive Long parameters, the longest
        ' same-type run in the list, so an argument missed anywhere in it shifts every later one.
        _Preisliste6 = preisliste6
        _Preisliste7 = preisliste7
        _Preisliste8 = preisliste8
        _Preisliste9 = preisliste9
        _Preisliste10 = preisliste10
        _Preisliste11 = preisliste11
        _Preisliste12 = preisliste12
        _Preisliste13 = preisliste13
        _Preisliste14 = preisliste14
        _Preisliste15 = preisliste15
        _Preisliste16 = preisliste16
        _Preisliste17 = preisliste17
        _Preisliste18 = preisliste18
        _Preisliste19 = preisliste19
        _Preisliste20 = preisliste20
        ' The two surcharges are Doubles stored as given. Neither is added to any price field
        ' here.
        _dblLegierungszuschlag = dbllegierungszuschlag
        _dblMindermengenzuschlag = dblmindermengenzuschlag
        _WartungspflichtJN = wartungspflichtjn
        _ProfilZylinderLaenge = profilzylinderlaenge
        ' Endverbraucher_KD1 to KD6 are six consecutive Strings, the same shape as the currency
        ' group above, so the two groups are easy to mix up in a caller's list.
        _Endverbraucher_KD1 = endverbraucher_kd1
        _Endverbraucher_KD2 = endverbraucher_kd2
        _Endverbraucher_KD3 = endverbraucher_kd3
        _Endverbraucher_KD4 = endverbraucher_kd4
        _Endverbraucher_KD5 = endverbraucher_kd5
        _Endverbraucher_KD6 = endverbraucher_kd6
        ' The field and parameter share the spelling DurchschittVerkaufMenge, which a column map
        ' by name must reproduce. Reichweite is likewise not computed from it.
        _DurchschittVerkaufMenge = durchschittverkaufmenge
        _Reichweite = reichweite
        ' VariantenUeberschrift1 and 2 are Longs, although Variantenname1 and 2 are Strings.
        _VariantenUeberschrift1 = variantenueberschrift1
        _VariantenUeberschrift2 = variantenueberschrift2
        _AusschreibungsTextKurz = ausschreibungstextkurz
        _AusschreibungsTextLang = ausschreibungstextlang
        ' LetzteInventur is the final parameter. A caller with one argument too few or too many
        ' fails at compile time only when the count changes, not when two arguments swap.
        _LetzteInventur = letzteinventur
    End Sub
#Region "Spalten der Tabelle"
#Region "Eigenschaften"
    ''' <summary>
    ''' Declared as Int64 over a Long field. Both names denote the same 64-bit type, so no
    ''' conversion takes place.
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            ' For a record from New(), this returns -1 until a number is set. A -1 assigned on
            ' purpose looks the same.
            Return _Nummer
        End Get
        Set(value As Int64)
            ' The value is assigned before the notification, so a handler that reads Nummer
            ' back while handling it already gets the new value. The notification is raised
            ' even when the value is unchanged, so bound views refresh on every assignment.
            _Nummer = value
            ' The name is passed as a string literal. It must match the property name exactly,
            ' and renaming the property does not update it. The same holds for every setter in
            ' this class.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Each property from here to Grundpreis3Euro follows the pattern of Nummer: the getter returns
    ''' the field, and the setter stores the value and raises one notification.
    ''' </summary>
    Public Property ArtikelNummerKunde() As String
        Get
            Return _ArtikelNummerKunde
        End Get
        Set(value As String)
            ' The value is stored as given, whether it is Nothing, empty or padded with spaces. No
            ' trimming happens here.
            _ArtikelNummerKunde = value
            NotifyPropertyChanged("ArtikelNummerKunde")
        End Set
    End Property
    Public Property Artikelbezeichnung() As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(value As String)
            ' Assigning the same text twice raises two notifications, because the setter never
            ' compares old and new values.
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property
    Private _Mengeneinheit As String
    Public Property Mengeneinheit() As String
        Get
            Return _Mengeneinheit
        End Get
        Set(value As String)
            ' Mengeneinheit is free text. Nothing restricts it to a fixed set of units.
            _Mengeneinheit = value
            NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property
    ''' <summary>
    '''  Preisliste 1 Netto VK1
    ''' </summary>
    Private _Preis As String
    ''' <summary>
    ''' Prices in this class that are typed String are stored exactly as given. No parsing,
    ''' rounding or check of the decimal separator happens here, so any text is accepted,
    ''' including an empty string or Nothing.
    ''' </summary>
    Public Property Preis() As String
        Get
            Return _Preis
        End Get
        Set(value As String)
            ' Assigning Nothing still raises the notification, so a bound view shows an empty
            ' price rather than keeping the old one.
            _Preis = value
            NotifyPropertyChanged("Preis")
        End Set
    End Property
    Private _PreisEuro As String
    Public Property PreisEuro() As String
        Get
            Return _PreisEuro
        End Get
        Set(value As String)
            ' Setting PreisEuro leaves Preis unchanged, and the reverse holds too. Code that edits
            ' one price must set the other itself if the two should agree.
            _PreisEuro = value
            NotifyPropertyChanged("PreisEuro")
        End Set
    End Property
    Private _Ertragskonten As String
    Public Property Ertragskonten() As String
        Get
            Return _Ertragskonten
        End Get
        Set(value As String)
            _Ertragskonten = value
            NotifyPropertyChanged("Ertragskonten")
        End Set
    End Property
    Private _ErtragskontenText As String
    Public Property ErtragskontenText() As String
        Get
            Return _ErtragskontenText
        End Get
        Set(value As String)
            _ErtragskontenText = value
            NotifyPropertyChanged("ErtragskontenText")
        End Set
    End Property
    Private _Geändert_Von As String
    ''' <summary>
    ''' Nothing in this class fills Geändert_Von or Geändert_Am when another property changes. Both
    ''' change only when assigned directly.
    ''' </summary>
    Public Property Geändert_Von() As String
        Get
            Return _Geändert_Von
        End Get
        Set(value As String)
            _Geändert_Von = value
            NotifyPropertyChanged("Geändert_Von")
        End Set
    End Property
    Private _Geändert_Am As DateTime
    ''' <summary>
    ''' DateTime is a value type, so this field cannot hold Nothing. An unset date reads as
    ''' DateTime.MinValue, and assigning Nothing in VB yields DateTime.MinValue as well. The
    ''' same applies to the other DateTime fields in this class.
    ''' </summary>
    Public Property Geändert_Am() As DateTime
        Get
            Return _Geändert_Am
        End Get
        Set(value As DateTime)
            ' A value of DateTime.MinValue is stored and notified like any real date.
            _Geändert_Am = value
            NotifyPropertyChanged("Geändert_Am")
        End Set
    End Property
    Private _Angelegt_Von As String
    Public Property Angelegt_Von() As String
        Get
            Return _Angelegt_Von
        End Get
        Set(value As String)
            _Angelegt_Von = value
            NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property
    Private _Angelegt_Am As DateTime
    Public Property Angelegt_Am() As DateTime
        Get
            Return _Angelegt_Am
        End Get
        Set(value As DateTime)
            ' Angelegt_Am is as writable as the change date. Nothing here stops it from being
            ' overwritten after creation.
            _Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property
    Private _Kundennnummer As Long
    ''' <summary>
    ''' The property name and the literal passed to NotifyPropertyChanged have the same
    ''' spelling. Changing one without the other breaks anything bound to the property by name.
    ''' </summary>
    Public Property Kundennnummer() As Long
        Get
            Return _Kundennnummer
        End Get
        Set(value As Long)
            ' Changing the number leaves Kundenname as it was. The two are not looked up or kept
            ' in step here.
            _Kundennnummer = value
            NotifyPropertyChanged("Kundennnummer")
        End Set
    End Property
    Private _Kundenname As String
    Public Property Kundenname() As String
        Get
            Return _Kundenname
        End Get
        Set(value As String)
            _Kundenname = value
            NotifyPropertyChanged("Kundenname")
        End Set
    End Property
    Private _Matchcode As String
    Public Property Matchcode() As String
        Get
            Return _Matchcode
        End Get
        Set(value As String)
            ' No uniqueness or format rule applies to Matchcode in this setter.
            _Matchcode = value
            NotifyPropertyChanged("Matchcode")
        End Set
    End Property
    Private _Warengruppe As String
    Public Property Warengruppe() As String
        Get
            Return _Warengruppe
        End Get
        Set(value As String)
            ' Only Warengruppe has a property. Warengruppe2 to Warengruppe5 exist only as fields
            ' filled by the long constructor.
            _Warengruppe = value
            NotifyPropertyChanged("Warengruppe")
        End Set
    End Property
    Private _Provision As String
    Public Property Provision() As String
        Get
            Return _Provision
        End Get
        Set(value As String)
            _Provision = value
            NotifyPropertyChanged("Provision")
        End Set
    End Property
    Private _EKPreis As String
    Public Property EKPreis() As String
        Get
            Return _EKPreis
        End Get
        Set(value As String)
            ' EKPreis is text like Preis, so comparing it with MinVKPreis numerically requires
            ' parsing it outside this class.
            _EKPreis = value
            NotifyPropertyChanged("EKPreis")
        End Set
    End Property
    Private _EKPreisEuro As String
    Public Property EKPreisEuro() As String
        Get
            Return _EKPreisEuro
        End Get
        Set(value As String)
            _EKPreisEuro = value
            NotifyPropertyChanged("EKPreisEuro")
        End Set
    End Property
    Private _MinVKPreis As String
    Public Property MinVKPreis() As String
        Get
            Return _MinVKPreis
        End Get
        Set(value As String)
            ' The minimum sale price is stored without any check against Preis or EKPreis.
            _MinVKPreis = value
            NotifyPropertyChanged("MinVKPreis")
        End Set
    End Property
    Private _MinVKPreisEuro As String
    Public Property MinVKPreisEuro() As String
        Get
            Return _MinVKPreisEuro
        End Get
        Set(value As String)
            _MinVKPreisEuro = value
            NotifyPropertyChanged("MinVKPreisEuro")
        End Set
    End Property
    Private _StammArtikel As Integer
    ''' <summary>
    ''' StammArtikel is an Integer rather than a Boolean. No range is enforced, so any Integer
    ''' value is stored as passed.
    ''' </summary>
    Public Property StammArtikel() As Integer
        Get
            Return _StammArtikel
        End Get
        Set(value As Integer)
            _StammArtikel = value
            NotifyPropertyChanged("StammArtikel")
        End Set
    End Property
    Private _Mandant As Long
    Public Property Mandant() As Long
        Get
            Return _Mandant
        End Get
        Set(value As Long)
            ' Mandant accepts any Long, including 0 and negative values.
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property
    Private _Kategorienummer As Long
    Public Property Kategorienummer() As Long
        Get
            Return _Kategorienummer
        End Get
        Set(value As Long)
            ' Kategorienummer and Kategoriename are set independently, so changing one does not
            ' update the other.
            _Kategorienummer = value
            NotifyPropertyChanged("Kategorienummer")
        End Set
    End Property
    Private _Kategoriename As String
    Public Property Kategoriename() As String
        Get
            Return _Kategoriename
        End Get
        Set(value As String)
            _Kategoriename = value
            NotifyPropertyChanged("Kategoriename")
        End Set
    End Property
    Private _MwSt As String
    Public Property MwSt() As String
        Get
            Return _MwSt
        End Get
        Set(value As String)
            ' MwSt is a String, so a rate such as 19 or 0.19 is kept exactly as typed.
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property
    Private _MindestBestellMenge As String
    Public Property MindestBestellMenge() As String
        Get
            Return _MindestBestellMenge
        End Get
        Set(value As String)
            ' MindestBestellMenge is text, so a value like 0 or a negative number is accepted as
            ' readily as a valid quantity.
            _MindestBestellMenge = value
            NotifyPropertyChanged("MindestBestellMenge")
        End Set
    End Property
    Private _ArtikelbezeichnungE As String
    Public Property ArtikelbezeichnungE() As String
        Get
            Return _ArtikelbezeichnungE
        End Get
        Set(value As String)
            ' Setting ArtikelbezeichnungE does not touch Artikelbezeichnung.
            _ArtikelbezeichnungE = value
            NotifyPropertyChanged("ArtikelbezeichnungE")
        End Set
    End Property
    Private _Artikelbeschreibung As String
    Public Property Artikelbeschreibung() As String
        Get
            Return _Artikelbeschreibung
        End Get
        Set(value As String)
            _Artikelbeschreibung = value
            NotifyPropertyChanged("Artikelbeschreibung")
        End Set
    End Property
    Private _ArtikelbeschreibungE As String
    Public Property ArtikelbeschreibungE() As String
        Get
            Return _ArtikelbeschreibungE
        End Get
        Set(value As String)
            _ArtikelbeschreibungE = value
            NotifyPropertyChanged("ArtikelbeschreibungE")
        End Set
    End Property
    Private _LieferzeitTage As String
    Public Property LieferzeitTage() As String
        Get
            Return _LieferzeitTage
        End Get
        Set(value As String)
            ' LieferzeitTage accepts any text, including non-numeric entries.
            _LieferzeitTage = value
            NotifyPropertyChanged("LieferzeitTage")
        End Set
    End Property
    Private _Variantennummer As String
    Public Property Variantennummer() As String
        Get
            Return _Variantennummer
        End Get
        Set(value As String)
            ' Variantennummer is separate from Variantennummer1 and Variantennummer2, which have
            ' no property and are set only through the long constructor.
            _Variantennummer = value
            NotifyPropertyChanged("Variantennummer")
        End Set
    End Property
    Private _Stammvariante As Integer
    Public Property Stammvariante() As Integer
        Get
            Return _Stammvariante
        End Get
        Set(value As Integer)
            ' Stammvariante takes any Integer, with no check against StammArtikel or
            ' Untervariante.
            _Stammvariante = value
            NotifyPropertyChanged("Stammvariante")
        End Set
    End Property
    Private _Variantenname1 As String
    Public Property Variantenname1() As String
        Get
            Return _Variantenname1
        End Get
        Set(value As String)
            ' Variantenname1 and Variantenname2 are independent. Setting one neither clears nor
            ' copies the other.
            _Variantenname1 = value
            NotifyPropertyChanged("Variantenname1")
        End Set
    End Property
    Private _Variantenname2 As String
    Public Property Variantenname2() As String
        Get
            Return _Variantenname2
        End Get
        Set(value As String)
            _Variantenname2 = value
            NotifyPropertyChanged("Variantenname2")
        End Set
    End Property
    Private _Grundpreis2DM As String
    Public Property Grundpreis2DM() As String
        Get
            Return _Grundpreis2DM
        End Get
        Set(value As String)
            ' Setting Grundpreis2DM leaves Grundpreis2Euro unchanged. The caller decides whether
            ' both need updating.
            _Grundpreis2DM = value
            NotifyPropertyChanged("Grundpreis2DM")
        End Set
    End Property
    Private _Grundpreis2Euro As String
    Public Property Grundpreis2Euro() As String
        Get
            Return _Grundpreis2Euro
        End Get
        Set(value As String)
            _Grundpreis2Euro = value
            NotifyPropertyChanged("Grundpreis2Euro")
        End Set
    End Property
    Private _Grundpreis3DM As String
    Public Property Grundpreis3DM() As String
        Get
            Return _Grundpreis3DM
        End Get
        Set(value As String)
            _Grundpreis3DM = value
            NotifyPropertyChanged("Grundpreis3DM")
        End Set
    End Property
    Private _Grundpreis3Euro As String
    Public Property Grundpreis3Euro() As String
        Get
            Return _Grundpreis3Euro
        End Get
        Set(value As String)
            _Grundpreis3Euro = value
            NotifyPropertyChanged("Grundpreis3Euro")
        End Set
    End Property
    ''' <summary>
    ''' From here on, the fields are filled by the long constructor. With New() they keep their
    ''' type defaults.
    ''' </summary>
    Private _Untervariante As Integer
    ''' <summary>
    ''' WEBExport holds an Integer flag value, and any number is stored.
    ''' </summary>
    Private _WEBExport As Integer
    Private _TEMP As Long
    Private _dblEKDM As Double
    Private _dblEKEuro As Double
    ''' <summary>
    ''' Declared in the order 2 then 1, matching the constructor's parameter order.
    ''' </summary>
    Private _Variantennummer2 As String
    Private _Variantennummer1 As String
    ''' <summary>
    ''' Stock figures exist twice: as Strings (Bestand, MindestBestand, BestandReserviert,
    ''' BestandBestellt) and as Doubles (dblBestand, dblMinBestand, dblBestelltBestand and
    ''' others). These are independent fields. Nothing in this class converts between a String
    ''' figure and a Double figure or keeps the two in step.
    ''' </summary>
    Private _Bestand As String
    Private _MindestBestand As String
    Private _BestandReserviert As String
    Private _BestandBestellt As String
    Private _Warenzollnummer As String
    ''' <summary>
    ''' Preisliste is an Integer, unlike Preisliste6 and higher.
    ''' </summary>
    Private _Preisliste As Integer
    ''' <summary>
    ''' The fields ending in JN, such as the SonstigesJN fields, ShopJN and LagerJN, are
    ''' Integers rather than Booleans. No range is checked, so any Integer value is stored as
    ''' passed.
    ''' </summary>
    Private _SeriennummerJN As Integer
    Private _dblPreisDEM As Double
    Private _dblPreisEUR As Double
    Private _LBewertung As Integer
    ''' <summary>
    ''' Lagerbewertung (String) and dblLagerbewertung (Double) are separate fields, and updating
    ''' one leaves the other unchanged. Durchschnittspreis and dblDurchschnittspreis behave the
    ''' same way.
    ''' </summary>
    Private _Lagerbewertung As String
    ''' <summary>
    ''' dblLagerbewertung starts at 0 under New(), independent of the String Lagerbewertung.
    ''' </summary>
    Private _dblLagerbewertung As Double
    Private _GesamtRabatt As Integer
    Private _ME_X_Stueck As Long
    Private _LBewertung2 As Integer
    Private _SonstigesJN01 As Integer
    Private _SonstigesJN02 As Integer
    Private _SonstigesJN03 As Integer
    Private _SonstigesJN04 As Integer
    Private _SonstigesJN05 As Integer
    Private _SonstigesJN06 As Integer
    Private _SonstigesJN07 As Integer
    Private _SonstigesJN08 As Integer
    Private _SonstigesJN09 As Integer
    Private _SonstigesJN10 As Integer
    Private _SonstigesText01 As String
    Private _SonstigesText02 As String
    Private _SonstigesText03 As String
    Private _SonstigesText04 As String
    Private _SonstigesText05 As String
    Private _SonstigesText06 As String
    Private _SonstigesText07 As String
    Private _SonstigesText08 As String
    Private _SonstigesText09 As String
    Private _SonstigesText10 As String
    Private _SonstigesMemo01 As String
    Private _SonstigesMemo02 As String
    Private _SonstigesMemo03 As String
    Private _SonstigesMemo04 As String
    Private _SonstigesMemo05 As String
    Private _SonstigesMemo06 As String
    Private _SonstigesMemo07 As String
    Private _SonstigesMemo08 As String
    Private _SonstigesMemo09 As String
    Private _SonstigesMemo10 As String
    Private _HauptArtikelJN As Integer
    Private _dblBestand As Double
    Private _dblMinBestand As Double
    Private _dblAuftragBestand As Double
    Private _dblTotalBestand As Double
    Private _dblProduktionBestand As Double
    Private _dblBestelltBestand As Double
    Private _BarCode As String
    Private _EANCode As String
    ''' <summary>
    ''' products_id is a Long and starts at 0 under New(), while Nummer starts at -1.
    ''' </summary>
    Private _products_id As Long
    Private _dblBestellt As Double
    Private _Bestellnummern As String
    Private _Option1 As Long
    Private _Option2 As Long
    Private _Option3 As Long
    Private _Option4 As Long
    Private _Option5 As Long
    ''' <summary>
    ''' Gewicht is a Long and holds whole numbers only. NettoGewicht, EARGewicht and the
    ''' VerpGewicht fields are Doubles and can hold fractions.
    ''' </summary>
    Private _Gewicht As Long
    Private _SollBestand As Double
    Private _Verpackung As String
    Private _Stueck As Long
    Private _Herstellernummer As String
    Private _Chargen As Integer
    Private _Preisliste2 As Integer
    Private _Preisliste3 As Integer
    Private _Preisliste4 As Integer
    Private _Preisliste5 As Integer
    Private _Kontonummer As String
    Private _EKMin As Double
    Private _EKMax As Double
    Private _EKMittel1 As Double
    Private _EKMittel2 As Double
    Private _EKLast As Double
    Private _PreisTemp As Double
    Private _Inventar As Double
    Private _InventarAlt As Double
    Private _InventarFaktor As Double
    ''' <summary>
    ''' Rabattgruppe is a Double, so a group code with a fraction is accepted.
    ''' </summary>
    Private _Rabattgruppe As Double
    Private _Hoch As Double
    Private _Breit As Double
    Private _Tief As Double
    Private _ArtBezKurz As String
    Private _PLPreis1 As Double
    Private _PLPreis2 As Double
    Private _AnzPackstuecke As String
    Private _TempSelect As Integer
    Private _Artikelgruppe As String
    Private _ErsatzArNo As String
    Private _MengeVPE As Double
    Private _Grundpreis4Euro As String
    Private _Grundpreis5Euro As String
    Private _Grundpreis6Euro As String
    Private _Warengruppe2 As String
    ''' <summary>
    ''' Grundpreis1Prozent through Grundpreis6Prozent are Doubles, while the Grundpreis Euro
    ''' fields are Strings. Nothing here derives one from the other.
    ''' </summary>
    Private _Grundpreis1Prozent As Double
    Private _Grundpreis2Prozent As Double
    Private _Grundpreis3Prozent As Double
    Private _Grundpreis4Prozent As Double
    Private _Grundpreis5Prozent As Double
    Private _Grundpreis6Prozent As Double
    Private _Hersteller As String
    Private _ShopJN As Integer
    Private _NeuerVK1 As Double
    Private _NeuerVK2 As Double
    Private _NeuerVK3 As Double
    Private _NeuerVK4 As Double
    Private _NeuerVK5 As Double
    Private _NeuerVK6 As Double
    ''' <summary>
    ''' NeuerVK1 through NeuerVK6 and NeuerVKGueltigAb are plain stored values. Nothing in this
    ''' class compares the date with the current date or copies the NeuerVK values into the
    ''' price fields.
    ''' </summary>
    Private _NeuerVKGueltigAb As DateTime
    Private _EOL As Integer
    Private _dblDurchschnittspreis As Double
    Private _Durchschnittspreis As String
    Private _PCSImportJN As Integer
    Private _WWW As String
    Private _Katalogseite As String
    Private _MKZ As String
    ''' <summary>
    ''' TStamp starts at DateTime.MinValue under New().
    ''' </summary>
    Private _TStamp As DateTime
    Private _Warengruppe3 As String
    Private _Warengruppe4 As String
    Private _Warengruppe5 As String
    Private _PfadBilder As String
    Private _PfadURL As String
    Private _PfadBilder2 As String
    Private _PfadBilder3 As String
    Private _PfadBilder4 As String
    Private _PfadBilder5 As String
    Private _PfadDownloadDatei1 As String
    Private _PfadDownloadDatei2 As String
    Private _ArtikelWarengruppenID As Long
    Private _KundenText01 As String
    Private _KundenText02 As String
    Private _KundenText03 As String
    Private _HauptLieferant As Long
    Private _Kostenträger As String
    Private _PfadBilderWAWI As String
    Private _dblLIFO As Double
    Private _TempText As String
    Private _NettoGewicht As Double
    Private _EARGewicht As Double
    Private _VerpGewichtPapier As Double
    Private _VerpGewichtFolie As Double
    Private _VerpGewichtMetall As Double
    Private _dblBestandSoll As Double
    ''' <summary>
    ''' dblFIFO is set only by the long constructor.
    ''' </summary>
    Private _dblFIFO As Double
    Private _TempJaNein As Integer
    ''' <summary>
    ''' The CHF, USD and Endverbraucher prices are Strings, like Preis. No currency conversion
    ''' takes place here, so each one holds only what was passed in.
    ''' </summary>
    Private _VK_CHF As String
    Private _VK_USD As String
    Private _Endverbraucher_EUR As String
    Private _Endverbraucher_CHF As String
    Private _Endverbraucher_USD As String
    Private _TEMPBestLager As String
    Private _Zubehoergruppe As String
    Private _dblMittlerer24Mon As Double
    Private _intrahandel_export_jn As Integer
    Private _EARKategorie As String
    Private _EARRücklaufquote As String
    Private _EARLebensdauer As String
    Private _EAREntsorgungskosten As Double
    Private _EARArtikelJN As Integer
    Private _Notiz As String
    Private _SonderartikelJN As Integer
    Private _AttributeTemplate As String
    Private _HTMLTemplate As String
    Private _LagerJN As Integer
    ''' <summary>
    ''' These price list fields are Long, while Preisliste through Preisliste5 are Integer. When
    ''' values are copied between the two groups, a Long above 2,147,483,647 does not fit into
    ''' the Integer fields.
    ''' </summary>
    Private _Preisliste6 As Long
    Private _Preisliste7 As Long
    Private _Preisliste8 As Long
    Private _Preisliste9 As Long
    Private _Preisliste10 As Long
    Private _Preisliste11 As Long
    Private _Preisliste12 As Long
    Private _Preisliste13 As Long
    Private _Preisliste14 As Long
    Private _Preisliste15 As Long
    Private _Preisliste16 As Long
    Private _Preisliste17 As Long
    Private _Preisliste18 As Long
    Private _Preisliste19 As Long
    Private _Preisliste20 As Long
    Private _dblLegierungszuschlag As Double
    Private _dblMindermengenzuschlag As Double
    Private _WartungspflichtJN As Integer
    Private _ProfilZylinderLaenge As Double
    Private _Endverbraucher_KD1 As String
    Private _Endverbraucher_KD2 As String
    Private _Endverbraucher_KD3 As String
    Private _Endverbraucher_KD4 As String
    Private _Endverbraucher_KD5 As String
    Private _Endverbraucher_KD6 As String
    Private _DurchschittVerkaufMenge As Double
    Private _Reichweite As Double
    Private _VariantenUeberschrift1 As Long
    Private _VariantenUeberschrift2 As Long
    Private _AusschreibungsTextKurz As String
    Private _AusschreibungsTextLang As String
    ''' <summary>
    ''' LetzteInventur starts at DateTime.MinValue under New(), which is indistinguishable from an
    ''' inventory date set to that value.
    ''' </summary>
    Private _LetzteInventur As DateTime
#End Region
#End Region
End Class
