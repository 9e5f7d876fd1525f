''' <summary>
''' One row of the temporary article table as a bindable object. Every property is a plain field
''' whose setter stores the value and then raises a notification through the base class. The class
''' has no validation, conversion or cross-field logic, so any rule linking two fields is kept only
''' by the code that fills the record.
''' </summary>
Public Class artikel_tmp
Inherits altatec.MVVM.EntitieBase
''' <summary>
''' A Long field defaulting to 0 after New(). Nothing in the class assigns it, checks its sign or
''' compares it with other records, so 0, negative numbers and a number another record already uses
''' are all stored as given.
''' </summary>
Private _Nummer As Long
''' <summary>
''' A String, unlike the Long _Nummer above. No member compares the two or derives one from the
''' other. This field starts as Nothing, not as an empty string, until a caller sets it.
''' </summary>
Private _ArtikelNummerKunde As String
Private _Artikelbezeichnung As String
Private _Mengeneinheit As String
''' <summary>
''' The selling price is kept in four places: as text here and in _PreisEuro, and as Doubles in
''' _dblPreisDEM and _dblPreisEUR. No member converts among the four, so whoever loads or edits the
''' record must write each one it needs.
''' </summary>
Private _Preis As String
Private _PreisEuro As String
Private _Ertragskonten As String
Private _ErtragskontenText As String
''' <summary>
''' _GeändertVon, _GeändertAm, _AngelegtVon and _AngelegtAm are written only by their own setters
''' and by the long constructor. Editing any other property leaves them as they were.
''' </summary>
Private _GeändertVon As String
Private _GeändertAm As String
Private _AngelegtVon As String
Private _AngelegtAm As String
''' <summary>
''' Kept as a Long, so it can hold values beyond the Integer limit of 2,147,483,647. The String
''' _Kundenname sits beside it, and the class never fills either one from the other.
''' </summary>
Private _Kundennnummer As Long
Private _Kundenname As String
Private _Matchcode As String
Private _Warengruppe As String
Private _Provision As String
''' <summary>
''' The purchase price exists as text here and in _EKPreisEuro, and as the Doubles _dblEKDM and
''' _dblEKEuro. None is computed from another, so a reader must know which one the loading code
''' filled.
''' </summary>
Private _EKPreis As String
Private _EKPreisEuro As String
''' <summary>
''' Text like the other prices. Nothing compares it with _Preis or _PreisEuro, so a selling price
''' below this minimum is stored without any error.
''' </summary>
Private _MinVKPreis As String
Private _MinVKPreisEuro As String
''' <summary>
''' An Integer defaulting to 0, with the range -2,147,483,648 to 2,147,483,647. Nothing here limits
''' it to a smaller set of values.
''' </summary>
Private _StammArtikel As Integer
''' <summary>
''' A Long defaulting to 0. A record made with New() carries 0 here until a caller sets it, and the
''' class cannot tell that default apart from a deliberate 0.
''' </summary>
Private _Mandant As Long
Private _Kategorienummer As Long
Private _Kategoriename As String
Private _MwSt As String
''' <summary>
''' A String, while _MengeVPE further down is a Double. The two quantities are stored separately,
''' and neither is converted into the other.
''' </summary>
Private _MindestBestellMenge As String
''' <summary>
''' A second description beside _Artikelbezeichnung, just as _ArtikelbeschreibungE sits beside
''' _Artikelbeschreibung. Setting the plain field copies nothing into its E partner, so each E field
''' stays Nothing until it is set on its own.
''' </summary>
Private _ArtikelbezeichnungE As String
Private _Artikelbeschreibung As String
Private _ArtikelbeschreibungE As String
''' <summary>
''' Because this is text, "0", an empty string and Nothing are three different states here. Code
''' that needs a number of days must parse the value and decide what to do with the last two.
''' </summary>
Private _LieferzeitTage As String
Private _Variantennummer As String
''' <summary>
''' _Stammvariante and _Untervariante are Integers, while _Variantennummer, _Variantennummer1 and
''' _Variantennummer2 are Strings. No member relates any of them to another.
''' </summary>
Private _Stammvariante As Integer
Private _Variantenname1 As String
Private _Variantenname2 As String
''' <summary>
''' Only the second and third base prices exist in both a DM and a Euro form, all four as text. The
''' fourth to sixth base prices further down have a Euro form only.
''' </summary>
Private _Grundpreis2DM As String
Private _Grundpreis2Euro As String
Private _Grundpreis3DM As String
Private _Grundpreis3Euro As String
Private _Untervariante As Integer
Private _WEBExport As Integer
''' <summary>
''' A Long whose name differs from its property only by the underscore. The underscore is what lets
''' the constructor reach the field while the lower-case parameter hides the property.
''' </summary>
Private _TEMP As Long
''' <summary>
''' Among the record's Double fields. Double is binary floating point, so 0.1 + 0.2 gives
''' 0.30000000000000004. Prices and stock values kept in Doubles can carry such tiny differences
''' into later comparisons with =.
''' </summary>
Private _dblEKDM As Double
Private _dblEKEuro As Double
Private _Variantennummer2 As String
Private _Variantennummer1 As String
Private _Bestand As String
Private _MindestBestand As String
Private _BestandReserviert As String
Private _BestandBestellt As String
Private _Warenzollnummer As String
''' <summary>
''' _Preisliste and _Preisliste2 to _Preisliste5 are five Integers declared in two places. Each is
''' set and notified on its own, with no shared handling.
''' </summary>
Private _Preisliste As Integer
Private _SeriennummerJN As Integer
Private _dblPreisDEM As Double
Private _dblPreisEUR As Double
''' <summary>
''' An Integer declared apart from _LBewertung2 further down. The two are written independently.
''' </summary>
Private _LBewertung As Integer
Private _Lagerbewertung As String
Private _dblLagerbewertung As Double
''' <summary>
''' An Integer, so it holds whole numbers only, whereas _Rabattgruppe further down is a Double.
''' </summary>
Private _GesamtRabatt As Integer
''' <summary>
''' A Long, declared apart from _Stueck further down, which is also a Long. No member links the two
''' counts.
''' </summary>
Private _MEXStueck As Long
Private _LBewertung2 As Integer
''' <summary>
''' The first of ten Integer fields numbered 01 to 10 with a leading zero. The property names and
''' notification strings keep that zero, so a member called SonstigesJN1 does not exist.
''' </summary>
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
''' <summary>
''' Ten text fields numbered 01 to 10, followed by ten memo fields of the same shape. Both groups
''' are plain Strings, and the class puts no length limit on either.
''' </summary>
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
''' <summary>
''' Six Double stock fields that sit beside the text stock fields _Bestand to _BestandBestellt.
''' _dblTotalBestand is stored on its own and is not computed from the others anywhere in this
''' class.
''' </summary>
Private _dblBestand As Double
Private _dblMinBestand As Double
Private _dblAuftragBestand As Double
Private _dblTotalBestand As Double
Private _dblProduktionBestand As Double
Private _dblBestelltBestand As Double
''' <summary>
''' _BarCode and _EANCode are separate Strings. Nothing here computes or checks an EAN check digit
''' or keeps the two codes equal.
''' </summary>
Private _BarCode As String
Private _EANCode As String
Private _productsid As Long
''' <summary>
''' _dblBestellt, _dblBestelltBestand and the text _BestandBestellt are three independent stores.
''' Writing one of them updates neither of the other two.
''' </summary>
Private _dblBestellt As Double
Private _Bestellnummern As String
''' <summary>
''' Five Long fields numbered 1 to 5 without a leading zero, unlike the Sonstiges groups, which use
''' 01 to 10.
''' </summary>
Private _Option1 As Long
Private _Option2 As Long
Private _Option3 As Long
Private _Option4 As Long
Private _Option5 As Long
Private _Gewicht As Long
''' <summary>
''' A Double declared apart from _dblBestandSoll further down. Each has its own property and
''' notification string, and neither setter writes the other field.
''' </summary>
Private _SollBestand As Double
Private _Verpackung As String
''' <summary>
''' A Long, so a fractional count such as 2.5 cannot be held here, while _MengeVPE is a Double that
''' can.
''' </summary>
Private _Stueck As Long
Private _Herstellernummer As String
''' <summary>
''' An Integer defaulting to 0. As with the other Integer fields, any value in the Integer range is
''' accepted.
''' </summary>
Private _Chargen As Integer
Private _Preisliste2 As Integer
Private _Preisliste3 As Integer
Private _Preisliste4 As Integer
Private _Preisliste5 As Integer
''' <summary>
''' Text, with no link in this class to _Ertragskonten or _ErtragskontenText. As a String it keeps
''' leading zeros, so "0815" stays four characters.
''' </summary>
Private _Kontonummer As String
Private _EKMin As Double
Private _EKMax As Double
Private _EKMittel1 As Double
Private _EKMittel2 As Double
Private _EKLast As Double
''' <summary>
''' A Double that is stored and notified like any other field. No member resets it or any other Temp
''' field.
''' </summary>
Private _PreisTemp As Double
''' <summary>
''' _Inventar, _InventarAlt and _InventarFaktor are three Doubles. No member multiplies, compares or
''' copies them, so moving the current value into _InventarAlt is left to calling code.
''' </summary>
Private _Inventar As Double
Private _InventarAlt As Double
Private _InventarFaktor As Double
Private _Rabattgruppe As Double
Private _Hoch As Double
Private _Breit As Double
Private _Tief As Double
Private _ArtBezKurz As String
''' <summary>
''' Doubles, while the numbered base prices are text. No member connects the two kinds.
''' </summary>
Private _PLPreis1 As Double
Private _PLPreis2 As Double
''' <summary>
''' Held as text even though it stores a count, so turning it into a number is left to whoever reads
''' the property.
''' </summary>
Private _AnzPackstuecke As String
''' <summary>
''' An Integer defaulting to 0. It is declared apart from _TEMP, _TempText and _TempJaNein, which
''' have other types.
''' </summary>
Private _TempSelect As Integer
Private _Artikelgruppe As String
Private _ErsatzArNo As String
Private _MengeVPE As Double
''' <summary>
''' Three text prices with no DM counterpart, unlike _Grundpreis2DM and _Grundpreis3DM.
''' </summary>
Private _Grundpreis4Euro As String
Private _Grundpreis5Euro As String
Private _Grundpreis6Euro As String
''' <summary>
''' The second of five Warengruppe strings. The first is declared near the top, the third to fifth
''' further down, and all five are set independently.
''' </summary>
Private _Warengruppe2 As String
Private _Grundpreis1Prozent As Double
Private _Grundpreis2Prozent As Double
Private _Grundpreis3Prozent As Double
Private _Grundpreis4Prozent As Double
Private _Grundpreis5Prozent As Double
Private _Grundpreis6Prozent As Double
''' <summary>
''' Text beside _Herstellernummer, which is also text. Neither is looked up or filled from the
''' other.
''' </summary>
Private _Hersteller As String
''' <summary>
''' An Integer, like _WEBExport and _PCSImportJN. Each is set on its own, with no range check.
''' </summary>
Private _ShopJN As Integer
Private _NeuerVK1 As Double
Private _NeuerVK2 As Double
Private _NeuerVK3 As Double
Private _NeuerVK4 As Double
Private _NeuerVK5 As Double
Private _NeuerVK6 As Double
Private _NeuerVKGueltigAb As String
''' <summary>
''' An Integer defaulting to 0. Nothing here restricts it to particular values.
''' </summary>
Private _EOL As Integer
Private _dblDurchschnittspreis As Double
Private _Durchschnittspreis As String
Private _PCSImportJN As Integer
''' <summary>
''' _WWW and _PfadURL are both Strings and are stored independently. No check is made on either
''' content.
''' </summary>
Private _WWW As String
Private _Katalogseite As String
Private _MKZ As String
''' <summary>
''' Text like the date fields. A record built with New() holds Nothing here, and no setter updates
''' it when another field changes.
''' </summary>
Private _TStamp As String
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
''' <summary>
''' Three text fields numbered 01 to 03 with a leading zero, kept in the property names and
''' notification strings as well.
''' </summary>
Private _KundenText01 As String
Private _KundenText02 As String
Private _KundenText03 As String
''' <summary>
''' A Long defaulting to 0. Nothing in the class looks it up or checks it against _Kundennnummer or
''' any other number.
''' </summary>
Private _HauptLieferant As Long
Private _Kostenträger As String
Private _PfadBilderWAWI As String
''' <summary>
''' _dblLIFO and _dblFIFO further down are separate Doubles. Neither is computed in this class, so
''' their values are whatever the filling code stores.
''' </summary>
Private _dblLIFO As Double
''' <summary>
''' _TempText, _TempSelect, _TEMP and _TempJaNein are ordinary fields of three different types. None
''' is cleared by the class after use.
''' </summary>
Private _TempText As String
''' <summary>
''' Four weight Doubles beside the Long _Gewicht. Nothing sums the packaging weights or adds them to
''' _NettoGewicht.
''' </summary>
Private _NettoGewicht As Double
Private _EARGewicht As Double
Private _VerpGewichtPapier As Double
Private _VerpGewichtFolie As Double
Private _VerpGewichtMetall As Double
Private _dblBestandSoll As Double
Private _dblFIFO As Double
Private _TempJaNein As Integer
''' <summary>
''' The last five fields. They are also the last five constructor parameters and the last five
''' assignments, so a new field added after them must be appended in all three places in the same
''' order.
''' </summary>
Private _VKCHF As String
Private _VKUSD As String
Private _EndverbraucherEUR As String
Private _EndverbraucherCHF As String
Private _EndverbraucherUSD As String
''' <summary>
''' The empty constructor leaves every Long, Integer and Double at zero and every String at Nothing.
''' Code reading a fresh record must therefore cope with Nothing in the text, price and stock fields
''' that are held as strings.
''' </summary>
Public Sub New()
End Sub
''' <summary>
''' All values are passed by position, and many neighbouring parameters share a type, so a swapped
''' argument compiles without error and lands in the wrong field. Watch the places where the order
''' breaks the obvious pattern: variantennummer2 comes before variantennummer1, and the base prices
''' alternate as grundpreis2dm, grundpreis2euro, grundpreis3dm, grundpreis3euro. Adding a field
''' means extending this list, the assignments below and every caller together.
''' </summary>
Public Sub New(nummer As Long, artikelnummerkunde As String, artikelbezeichnung As String, mengeneinheit As String, preis As String, preiseuro As String, ertragskonten As String, ertragskontentext As String, geändertvon As String, geändertam As String, angelegtvon As String, angelegtam As String, kundennnummer As Long, kundenname As String, matchcode As String, warengruppe As String, provision As String, ekpreis As String, ekpreiseuro As String, minvkpreis As String, minvkpreiseuro As String, stammartikel As Integer, mandant As Long, kategorienummer As Long, kategoriename As String, mwst As String, mindestbestellmenge As String, artikelbezeichnunge As String, artikelbeschreibung As String, artikelbeschreibunge As String, lieferzeittage As String, variantennummer As String, stammvariante As Integer, variantenname1 As String, variantenname2 As String, grundpreis2dm As String, grundpreis2euro As String, grundpreis3dm As String, grundpreis3euro As String, untervariante As Integer, webexport As Integer, temp As Long, dblekdm As Double, dblekeuro As Double, variantennummer2 As String, variantennummer1 As String, bestand As String, mindestbestand As String, bestandreserviert As String, bestandbestellt As String, warenzollnummer As String, preisliste As Integer, seriennummerjn As Integer, dblpreisdem As Double, dblpreiseur As Double, lbewertung As Integer, lagerbewertung As String, dbllagerbewertung As Double, gesamtrabatt As Integer, mexstueck As Long, lbewertung2 As Integer, sonstigesjn01 As Integer, sonstigesjn02 As Integer, sonstigesjn03 As Integer, sonstigesjn04 As Integer, sonstigesjn05 As Integer, sonstigesjn06 As Integer, sonstigesjn07 As Integer, sonstigesjn08 As Integer, sonstigesjn09 As Integer, sonstigesjn10 As Integer, sonstigestext01 As String, sonstigestext02 As String, sonstigestext03 As String, sonstigestext04 As String, sonstigestext05 As String, sonstigestext06 As String, sonstigestext07 As String, sonstigestext08 As String, sonstigestext09 As String, sonstigestext10 As String, sonstigesmemo01 As String, sonstigesmemo02 As String, sonstigesmemo03 As String, sonstigesmemo04 As String, sonstigesmemo05 As String, sonstigesmemo06 As String, sonstigesmemo07 As String, sonstigesmemo08 As String, sonstigesmemo09 As String, sonstigesmemo10 As String, hauptartikeljn As Integer, dblbestand As Double, dblminbestand As Double, dblauftragbestand As Double, dbltotalbestand As Double, dblproduktionbestand As Double, dblbestelltbestand As Double, barcode As String, eancode As String, productsid As Long, dblbestellt As Double, bestellnummern As String, option1 As Long, option2 As Long, option3 As Long, option4 As Long, option5 As Long, gewicht As Long, sollbestand As Double, verpackung As String, stueck As Long, herstellernummer As String, chargen As Integer, preisliste2 As Integer, preisliste3 As Integer, preisliste4 As Integer, preisliste5 As Integer, kontonummer As String, ekmin As Double, ekmax As Double, ekmittel1 As Double, ekmittel2 As Double, eklast As Double, preistemp As Double, inventar As Double, inventaralt As Double, inventarfaktor As Double, rabattgruppe As Double, hoch As Double, breit As Double, tief As Double, artbezkurz As String, plpreis1 As Double, plpreis2 As Double, anzpackstuecke As String, tempselect As Integer, artikelgruppe As String, ersatzarno As String, mengevpe As Double, grundpreis4euro As String, grundpreis5euro As String, grundpreis6euro As String, warengruppe2 As String, grundpreis1prozent As Double, grundpreis2prozent As Double, grundpreis3prozent As Double, grundpreis4prozent As Double, grundpreis5prozent As Double, grundpreis6prozent As Double, hersteller As String, shopjn As Integer, neuervk1 As Double, neuervk2 As Double, neuervk3 As Double, neuervk4 As Double, neuervk5 As Double, neuervk6 As Double, neuervkgueltigab As String, eol As Integer, dbldurchschnittspreis As Double, durchschnittspreis As String, pcsimportjn As Integer, www As String, katalogseite As String, mkz As String, tstamp As String, warengruppe3 As String, warengruppe4 As String, warengruppe5 As String, pfadbilder As String, pfadurl As String, pfadbilder2 As String, pfadbilder3 As String, pfadbilder4 As String, pfadbilder5 As String, pfaddownloaddatei1 As String, pfaddownloaddatei2 As String, artikelwarengruppenid As Long, kundentext01 As String, kundentext02 As String, kundentext03 As String, hauptlieferant As Long, kostenträger As String, pfadbilderwawi As String, dbllifo As Double, temptext As String, nettogewicht As Double, eargewicht As Double, verpgewichtpapier As Double, verpgewichtfolie As Double, verpgewichtmetall As Double, dblbestandsoll As Double, dblfifo As Double, tempjanein As Integer, vkchf As String, vkusd As String, endverbrauchereur As String, endverbraucherchf As String, endverbraucherusd As String)
' The assignments write the backing fields, not the properties, so a record built this way raises
' no change notification. Visual Basic names are not case-sensitive, so each lower-case parameter
' hides the property of the same name inside this constructor. Writing Nummer = nummer here would
' assign the parameter to itself and leave _Nummer untouched, so keep the underscore form.
_Nummer = nummer
' Every field receives the parameter of the same name, in the order the fields are declared.
' Comparing this list with the field declarations line by line therefore shows a missing or
' doubled assignment.
_ArtikelNummerKunde = artikelnummerkunde
_Artikelbezeichnung = artikelbezeichnung
_Mengeneinheit = mengeneinheit
_Preis = preis
_PreisEuro = preiseuro
_Ertragskonten = ertragskonten
_ErtragskontenText = ertragskontentext
_GeändertVon = geändertvon
_GeändertAm = geändertam
_AngelegtVon = angelegtvon
_AngelegtAm = angelegtam
' The parameter keeps the triple-n spelling, matching the field. A caller using a named argument
' must write kundennnummer:= with three n.
_Kundennnummer = kundennnummer
_Kundenname = kundenname
_Matchcode = matchcode
_Warengruppe = warengruppe
_Provision = provision
_EKPreis = ekpreis
_EKPreisEuro = ekpreiseuro
_MinVKPreis = minvkpreis
_MinVKPreisEuro = minvkpreiseuro
' stammartikel is an Integer parameter. Where Visual Basic converts a Long argument implicitly, a
' value above 2,147,483,647 raises an OverflowException before this line runs.
_StammArtikel = stammartikel
_Mandant = mandant
_Kategorienummer = kategorienummer
_Kategoriename = kategoriename
_MwSt = mwst
_MindestBestellMenge = mindestbestellmenge
_ArtikelbezeichnungE = artikelbezeichnunge
_Artikelbeschreibung = artikelbeschreibung
_ArtikelbeschreibungE = artikelbeschreibunge
_LieferzeitTage = lieferzeittage
_Variantennummer = variantennummer
_Stammvariante = stammvariante
_Variantenname1 = variantenname1
_Variantenname2 = variantenname2
' Visual Basic also accepts these by name, for example grundpreis2dm:= and grundpreis2euro:=.
' Arguments passed that way bind by name, not by position, so the alternating DM and Euro order no
' longer matters.
_Grundpreis2DM = grundpreis2dm
_Grundpreis2Euro = grundpreis2euro
_Grundpreis3DM = grundpreis3dm
_Grundpreis3Euro = grundpreis3euro
_Untervariante = untervariante
_WEBExport = webexport
_TEMP = temp
_dblEKDM = dblekdm
_dblEKEuro = dblekeuro
_Variantennummer2 = variantennummer2
_Variantennummer1 = variantennummer1
' The text stock values are assigned here. The Double stock values come much later, from
' dblbestand onward, so a caller filling both sets must supply each one separately.
_Bestand = bestand
_MindestBestand = mindestbestand
_BestandReserviert = bestandreserviert
_BestandBestellt = bestandbestellt
_Warenzollnummer = warenzollnummer
_Preisliste = preisliste
_SeriennummerJN = seriennummerjn
_dblPreisDEM = dblpreisdem
_dblPreisEUR = dblpreiseur
_LBewertung = lbewertung
_Lagerbewertung = lagerbewertung
_dblLagerbewertung = dbllagerbewertung
_GesamtRabatt = gesamtrabatt
_MEXStueck = mexstueck
_LBewertung2 = lbewertung2
' The thirty Sonstiges values arrive as ten Integers, then ten texts, then ten memos. The texts
' and memos are all Strings, so shifting one of those groups by a position still compiles.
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
_HauptArtikelJN = hauptartikeljn
' Double parameters from here on. An Integer or Long argument widens to Double without loss, but a
' String argument needs an explicit or implicit conversion that can fail on text that is not a
' number.
_dblBestand = dblbestand
_dblMinBestand = dblminbestand
_dblAuftragBestand = dblauftragbestand
_dblTotalBestand = dbltotalbestand
_dblProduktionBestand = dblproduktionbestand
_dblBestelltBestand = dblbestelltbestand
_BarCode = barcode
_EANCode = eancode
_productsid = productsid
_dblBestellt = dblbestellt
_Bestellnummern = bestellnummern
' Long parameters. An Integer argument widens to Long implicitly, so passing an Integer variable
' here compiles and keeps its value.
_Option1 = option1
_Option2 = option2
_Option3 = option3
_Option4 = option4
_Option5 = option5
_Gewicht = gewicht
_SollBestand = sollbestand
_Verpackung = verpackung
_Stueck = stueck
_Herstellernummer = herstellernummer
_Chargen = chargen
' preisliste2 to preisliste5 follow one another here, while preisliste itself comes much earlier
' in the list, after warenzollnummer.
_Preisliste2 = preisliste2
_Preisliste3 = preisliste3
_Preisliste4 = preisliste4
_Preisliste5 = preisliste5
_Kontonummer = kontonummer
_EKMin = ekmin
_EKMax = ekmax
_EKMittel1 = ekmittel1
_EKMittel2 = ekmittel2
_EKLast = eklast
_PreisTemp = preistemp
_Inventar = inventar
_InventarAlt = inventaralt
_InventarFaktor = inventarfaktor
_Rabattgruppe = rabattgruppe
_Hoch = hoch
_Breit = breit
_Tief = tief
_ArtBezKurz = artbezkurz
_PLPreis1 = plpreis1
_PLPreis2 = plpreis2
_AnzPackstuecke = anzpackstuecke
_TempSelect = tempselect
_Artikelgruppe = artikelgruppe
_ErsatzArNo = ersatzarno
_MengeVPE = mengevpe
_Grundpreis4Euro = grundpreis4euro
_Grundpreis5Euro = grundpreis5euro
_Grundpreis6Euro = grundpreis6euro
_Warengruppe2 = warengruppe2
' Six Double percentages numbered 1 to 6, while the Euro base prices run from 2 to 6. A
' first-percentage value therefore has no text price of the same number in this class.
_Grundpreis1Prozent = grundpreis1prozent
_Grundpreis2Prozent = grundpreis2prozent
_Grundpreis3Prozent = grundpreis3prozent
_Grundpreis4Prozent = grundpreis4prozent
_Grundpreis5Prozent = grundpreis5prozent
_Grundpreis6Prozent = grundpreis6prozent
_Hersteller = hersteller
_ShopJN = shopjn
' Six Doubles, followed by the text neuervkgueltigab. A caller that passes 0 for an unknown price
' stores 0, which reads the same as a real price of 0.
_NeuerVK1 = neuervk1
_NeuerVK2 = neuervk2
_NeuerVK3 = neuervk3
_NeuerVK4 = neuervk4
_NeuerVK5 = neuervk5
_NeuerVK6 = neuervk6
_NeuerVKGueltigAb = neuervkgueltigab
_EOL = eol
_dblDurchschnittspreis = dbldurchschnittspreis
_Durchschnittspreis = durchschnittspreis
_PCSImportJN = pcsimportjn
_WWW = www
_Katalogseite = katalogseite
_MKZ = mkz
_TStamp = tstamp
_Warengruppe3 = warengruppe3
_Warengruppe4 = warengruppe4
_Warengruppe5 = warengruppe5
' The paths arrive as pfadbilder, then pfadurl, then pfadbilder2 to pfadbilder5. Because pfadurl
' sits between the first and second image path, a caller listing the five image paths together
' shifts every value after the first.
_PfadBilder = pfadbilder
_PfadURL = pfadurl
_PfadBilder2 = pfadbilder2
_PfadBilder3 = pfadbilder3
_PfadBilder4 = pfadbilder4
_PfadBilder5 = pfadbilder5
_PfadDownloadDatei1 = pfaddownloaddatei1
_PfadDownloadDatei2 = pfaddownloaddatei2
_ArtikelWarengruppenID = artikelwarengruppenid
_KundenText01 = kundentext01
_KundenText02 = kundentext02
_KundenText03 = kundentext03
_HauptLieferant = hauptlieferant
' The parameter carries the same umlaut as the field. A named argument must use that exact
' character to bind.
_Kostenträger = kostenträger
_PfadBilderWAWI = pfadbilderwawi
_dblLIFO = dbllifo
_TempText = temptext
_NettoGewicht = nettogewicht
_EARGewicht = eargewicht
_VerpGewichtPapier = verpgewichtpapier
_VerpGewichtFolie = verpgewichtfolie
_VerpGewichtMetall = verpgewichtmetall
_dblBestandSoll = dblbestandsoll
_dblFIFO = dblfifo
_TempJaNein = tempjanein
' The last assignments. Nothing follows them, so the record is complete once this line runs, and
' no listener has been told about any of its values.
_VKCHF = vkchf
_VKUSD = vkusd
_EndverbraucherEUR = endverbrauchereur
_EndverbraucherCHF = endverbraucherchf
_EndverbraucherUSD = endverbraucherusd
End Sub
#Region "Properties"
''' <summary>
''' Every property below follows this pattern. The setter assigns first and notifies second, so a
''' listener reacting to the notification already reads the new value. It notifies even when the new
''' value equals the old one, so a repeated assignment still reaches listeners. The string passed
''' must match the property name exactly, spelling and umlauts included; a rename that misses the
''' literal leaves listeners matching on the old name.
''' </summary>
Public Property Nummer() As Long
Get
' Returns the field directly, with no computation or default substitution. On a record made with
' New() this reads 0.
Return _Nummer
End Get
Set(value As Long)
' Any Long is stored, including 0 and negative numbers. Nothing checks it against other records.
_Nummer = value
Me.NotifyPropertyChanged("Nummer")
End Set
End Property
''' <summary>
''' A String property independent of the Long Nummer. A value of "100" here and 100 in Nummer are
''' not tied together.
''' </summary>
Public Property ArtikelNummerKunde() As String
Get
Return _ArtikelNummerKunde
End Get
Set(value As String)
_ArtikelNummerKunde = value
Me.NotifyPropertyChanged("ArtikelNummerKunde")
End Set
End Property
''' <summary>
''' The first of three description texts. ArtBezKurz and ArtikelbezeichnungE are separate, so
''' editing this one changes neither of them.
''' </summary>
Public Property Artikelbezeichnung() As String
Get
Return _Artikelbezeichnung
End Get
Set(value As String)
_Artikelbezeichnung = value
Me.NotifyPropertyChanged("Artikelbezeichnung")
End Set
End Property
Public Property Mengeneinheit() As String
Get
Return _Mengeneinheit
End Get
Set(value As String)
_Mengeneinheit = value
Me.NotifyPropertyChanged("Mengeneinheit")
End Set
End Property
''' <summary>
''' Prices in this group are held as text, not as numbers. Nothing here parses, rounds or checks
''' them, so their format is whatever the loader or the user supplies. They are also independent of
''' the Double fields such as dblPreisEUR: setting Preis to "12,50" on a record made with New()
''' leaves dblPreisEUR at 0.
''' </summary>
Public Property Preis() As String
Get
' Returns the stored String reference. .NET strings are immutable, so a caller cannot alter the
' record's price through the returned value, only through this setter.
Return _Preis
End Get
Set(value As String)
_Preis = value
Me.NotifyPropertyChanged("Preis")
End Set
End Property
''' <summary>
''' PreisEuro and Preis are set independently. A view showing both can display two unrelated values
''' if only one was written.
''' </summary>
Public Property PreisEuro() As String
Get
Return _PreisEuro
End Get
Set(value As String)
_PreisEuro = value
Me.NotifyPropertyChanged("PreisEuro")
End Set
End Property
''' <summary>
''' Ertragskonten and ErtragskontenText form a pair of Strings stored separately. Writing one
''' neither fills nor clears the other.
''' </summary>
Public Property Ertragskonten() As String
Get
Return _Ertragskonten
End Get
Set(value As String)
_Ertragskonten = value
Me.NotifyPropertyChanged("Ertragskonten")
End Set
End Property
Public Property ErtragskontenText() As String
Get
Return _ErtragskontenText
End Get
Set(value As String)
_ErtragskontenText = value
Me.NotifyPropertyChanged("ErtragskontenText")
End Set
End Property
''' <summary>
''' The umlaut is part of both the property name and the notification string. Both must change
''' together, and any lookup by name must use the same character.
''' </summary>
Public Property GeändertVon() As String
Get
Return _GeändertVon
End Get
Set(value As String)
_GeändertVon = value
Me.NotifyPropertyChanged("GeändertVon")
End Set
End Property
''' <summary>
''' Date-like fields such as GeändertAm, AngelegtAm, NeuerVKGueltigAb and TStamp are plain strings
''' that nothing here parses or validates. Comparing or sorting them compares text, not dates.
''' </summary>
Public Property GeändertAm() As String
Get
Return _GeändertAm
End Get
Set(value As String)
_GeändertAm = value
Me.NotifyPropertyChanged("GeändertAm")
End Set
End Property
''' <summary>
''' Setting any other property fills none of AngelegtVon, AngelegtAm, GeändertVon and GeändertAm.
''' Recording who changed the record is left to calling code.
''' </summary>
Public Property AngelegtVon() As String
Get
Return _AngelegtVon
End Get
Set(value As String)
_AngelegtVon = value
Me.NotifyPropertyChanged("AngelegtVon")
End Set
End Property
Public Property AngelegtAm() As String
Get
Return _AngelegtAm
End Get
Set(value As String)
_AngelegtAm = value
Me.NotifyPropertyChanged("AngelegtAm")
End Set
End Property
''' <summary>
''' The property and its notification string are both spelled Kundennnummer. Bindings and callers
''' that refer to it by name must use this exact spelling.
''' </summary>
Public Property Kundennnummer() As Long
Get
Return _Kundennnummer
End Get
Set(value As Long)
_Kundennnummer = value
Me.NotifyPropertyChanged("Kundennnummer")
End Set
End Property
''' <summary>
''' Kundenname may hold Nothing while Kundennnummer holds a number, and the reverse, because the two
''' setters are unrelated.
''' </summary>
Public Property Kundenname() As String
Get
Return _Kundenname
End Get
Set(value As String)
_Kundenname = value
Me.NotifyPropertyChanged("Kundenname")
End Set
End Property
Public Property Matchcode() As String
Get
Return _Matchcode
End Get
Set(value As String)
_Matchcode = value
Me.NotifyPropertyChanged("Matchcode")
End Set
End Property
Public Property Warengruppe() As String
Get
Return _Warengruppe
End Get
Set(value As String)
_Warengruppe = value
Me.NotifyPropertyChanged("Warengruppe")
End Set
End Property
''' <summary>
''' Provision is text, so values such as "5" and "5 %" are both stored exactly as given. Reading it
''' as a number needs parsing that can fail.
''' </summary>
Public Property Provision() As String
Get
Return _Provision
End Get
Set(value As String)
_Provision = value
Me.NotifyPropertyChanged("Provision")
End Set
End Property
''' <summary>
''' EKPreis is text. The Doubles dblEKDM and dblEKEuro further down are set separately and are not
''' refreshed when this changes.
''' </summary>
Public Property EKPreis() As String
Get
Return _EKPreis
End Get
Set(value As String)
_EKPreis = value
Me.NotifyPropertyChanged("EKPreis")
End Set
End Property
Public Property EKPreisEuro() As String
Get
Return _EKPreisEuro
End Get
Set(value As String)
_EKPreisEuro = value
Me.NotifyPropertyChanged("EKPreisEuro")
End Set
End Property
''' <summary>
''' No setter compares MinVKPreis with Preis or PreisEuro, so the minimum is not enforced anywhere
''' in this class.
''' </summary>
Public Property MinVKPreis() As String
Get
Return _MinVKPreis
End Get
Set(value As String)
_MinVKPreis = value
Me.NotifyPropertyChanged("MinVKPreis")
End Set
End Property
Public Property MinVKPreisEuro() As String
Get
Return _MinVKPreisEuro
End Get
Set(value As String)
_MinVKPreisEuro = value
Me.NotifyPropertyChanged("MinVKPreisEuro")
End Set
End Property
''' <summary>
''' An Integer that is stored exactly as passed. The same holds for Stammvariante and Untervariante.
''' </summary>
Public Property StammArtikel() As Integer
Get
Return _StammArtikel
End Get
Set(value As Integer)
_StammArtikel = value
Me.NotifyPropertyChanged("StammArtikel")
End Set
End Property
Public Property Mandant() As Long
Get
Return _Mandant
End Get
Set(value As Long)
_Mandant = value
Me.NotifyPropertyChanged("Mandant")
End Set
End Property
''' <summary>
''' Kategorienummer and Kategoriename are set separately, and changing the number neither looks up
''' nor clears the name, so the pair can disagree. The same holds for Kundennnummer and Kundenname,
''' and for ArtikelWarengruppenID and the Warengruppe strings.
''' </summary>
Public Property Kategorienummer() As Long
Get
Return _Kategorienummer
End Get
Set(value As Long)
_Kategorienummer = value
Me.NotifyPropertyChanged("Kategorienummer")
End Set
End Property
Public Property Kategoriename() As String
Get
Return _Kategoriename
End Get
Set(value As String)
_Kategoriename = value
Me.NotifyPropertyChanged("Kategoriename")
End Set
End Property
''' <summary>
''' MwSt is text. No price in this record is computed from it, so changing it alters no other value.
''' </summary>
Public Property MwSt() As String
Get
Return _MwSt
End Get
Set(value As String)
_MwSt = value
Me.NotifyPropertyChanged("MwSt")
End Set
End Property
Public Property MindestBestellMenge() As String
Get
Return _MindestBestellMenge
End Get
Set(value As String)
_MindestBestellMenge = value
Me.NotifyPropertyChanged("MindestBestellMenge")
End Set
End Property
Public Property ArtikelbezeichnungE() As String
Get
Return _ArtikelbezeichnungE
End Get
Set(value As String)
_ArtikelbezeichnungE = value
Me.NotifyPropertyChanged("ArtikelbezeichnungE")
End Set
End Property
Public Property Artikelbeschreibung() As String
Get
Return _Artikelbeschreibung
End Get
Set(value As String)
_Artikelbeschreibung = value
Me.NotifyPropertyChanged("Artikelbeschreibung")
End Set
End Property
Public Property ArtikelbeschreibungE() As String
Get
Return _ArtikelbeschreibungE
End Get
Set(value As String)
_ArtikelbeschreibungE = value
Me.NotifyPropertyChanged("ArtikelbeschreibungE")
End Set
End Property
''' <summary>
''' A value of "14" stays the text "14". Adding those days to a date requires parsing the value
''' first, and that parse fails on Nothing or an empty string.
''' </summary>
Public Property LieferzeitTage() As String
Get
Return _LieferzeitTage
End Get
Set(value As String)
_LieferzeitTage = value
Me.NotifyPropertyChanged("LieferzeitTage")
End Set
End Property
Public Property Variantennummer() As String
Get
Return _Variantennummer
End Get
Set(value As String)
_Variantennummer = value
Me.NotifyPropertyChanged("Variantennummer")
End Set
End Property
Public Property Stammvariante() As Integer
Get
Return _Stammvariante
End Get
Set(value As Integer)
_Stammvariante = value
Me.NotifyPropertyChanged("Stammvariante")
End Set
End Property
Public Property Variantenname1() As String
Get
Return _Variantenname1
End Get
Set(value As String)
_Variantenname1 = value
Me.NotifyPropertyChanged("Variantenname1")
End Set
End Property
Public Property Variantenname2() As String
Get
Return _Variantenname2
End Get
Set(value As String)
_Variantenname2 = value
Me.NotifyPropertyChanged("Variantenname2")
End Set
End Property
''' <summary>
''' Grundpreis2DM and Grundpreis2Euro are both text and are not converted into each other. Setting
''' one to "10,00" leaves the other unchanged.
''' </summary>
Public Property Grundpreis2DM() As String
Get
Return _Grundpreis2DM
End Get
Set(value As String)
_Grundpreis2DM = value
Me.NotifyPropertyChanged("Grundpreis2DM")
End Set
End Property
Public Property Grundpreis2Euro() As String
Get
Return _Grundpreis2Euro
End Get
Set(value As String)
_Grundpreis2Euro = value
Me.NotifyPropertyChanged("Grundpreis2Euro")
End Set
End Property
Public Property Grundpreis3DM() As String
Get
Return _Grundpreis3DM
End Get
Set(value As String)
_Grundpreis3DM = value
Me.NotifyPropertyChanged("Grundpreis3DM")
End Set
End Property
Public Property Grundpreis3Euro() As String
Get
Return _Grundpreis3Euro
End Get
Set(value As String)
_Grundpreis3Euro = value
Me.NotifyPropertyChanged("Grundpreis3Euro")
End Set
End Property
Public Property Untervariante() As Integer
Get
Return _Untervariante
End Get
Set(value As Integer)
_Untervariante = value
Me.NotifyPropertyChanged("Untervariante")
End Set
End Property
''' <summary>
''' WEBExport is an Integer, so any value, not only 0 and 1, is kept as it stands and passed on to
''' listeners.
''' </summary>
Public Property WEBExport() As Integer
Get
Return _WEBExport
End Get
Set(value As Integer)
_WEBExport = value
Me.NotifyPropertyChanged("WEBExport")
End Set
End Property
''' <summary>
''' TEMP is a Long, while TempSelect and TempJaNein are Integers and TempText is a String. They
''' share a prefix but no code.
''' </summary>
Public Property TEMP() As Long
Get
Return _TEMP
End Get
Set(value As Long)
_TEMP = value
Me.NotifyPropertyChanged("TEMP")
End Set
End Property
''' <summary>
''' dblEKDM and dblEKEuro are independent Doubles. Setting dblEKDM to 10 leaves dblEKEuro at
''' whatever it held before.
''' </summary>
Public Property dblEKDM() As Double
Get
Return _dblEKDM
End Get
Set(value As Double)
_dblEKDM = value
Me.NotifyPropertyChanged("dblEKDM")
End Set
End Property
Public Property dblEKEuro() As Double
Get
Return _dblEKEuro
End Get
Set(value As Double)
_dblEKEuro = value
Me.NotifyPropertyChanged("dblEKEuro")
End Set
End Property
''' <summary>
''' Variantennummer2 precedes Variantennummer1 here as well, matching the field and parameter order.
''' Both are independent Strings.
''' </summary>
Public Property Variantennummer2() As String
Get
Return _Variantennummer2
End Get
Set(value As String)
_Variantennummer2 = value
Me.NotifyPropertyChanged("Variantennummer2")
End Set
End Property
Public Property Variantennummer1() As String
Get
Return _Variantennummer1
End Get
Set(value As String)
_Variantennummer1 = value
Me.NotifyPropertyChanged("Variantennummer1")
End Set
End Property
''' <summary>
''' Bestand, MindestBestand, BestandReserviert and BestandBestellt are text, while dblBestand,
''' dblMinBestand, dblBestelltBestand and the other dbl stock fields are Doubles. No code here keeps
''' the two sets in agreement, so a change to one must be copied to the other wherever both are
''' read.
''' </summary>
Public Property Bestand() As String
Get
Return _Bestand
End Get
Set(value As String)
_Bestand = value
Me.NotifyPropertyChanged("Bestand")
End Set
End Property
Public Property MindestBestand() As String
Get
Return _MindestBestand
End Get
Set(value As String)
_MindestBestand = value
Me.NotifyPropertyChanged("MindestBestand")
End Set
End Property
Public Property BestandReserviert() As String
Get
Return _BestandReserviert
End Get
Set(value As String)
_BestandReserviert = value
Me.NotifyPropertyChanged("BestandReserviert")
End Set
End Property
Public Property BestandBestellt() As String
Get
Return _BestandBestellt
End Get
Set(value As String)
_BestandBestellt = value
Me.NotifyPropertyChanged("BestandBestellt")
End Set
End Property
''' <summary>
''' Stored as text, so leading zeros survive. For example, "0401" keeps four characters, whereas a
''' Long would hold 401.
''' </summary>
Public Property Warenzollnummer() As String
Get
Return _Warenzollnummer
End Get
Set(value As String)
_Warenzollnummer = value
Me.NotifyPropertyChanged("Warenzollnummer")
End Set
End Property
Public Property Preisliste() As Integer
Get
Return _Preisliste
End Get
Set(value As Integer)
_Preisliste = value
Me.NotifyPropertyChanged("Preisliste")
End Set
End Property
''' <summary>
''' SeriennummerJN, like the other members ending in JN and TempJaNein, is an Integer with no range
''' check, so any Integer value is accepted and stored.
''' </summary>
Public Property SeriennummerJN() As Integer
Get
Return _SeriennummerJN
End Get
Set(value As Integer)
_SeriennummerJN = value
Me.NotifyPropertyChanged("SeriennummerJN")
End Set
End Property
''' <summary>
''' dblPreisDEM and dblPreisEUR are separate Doubles. In Double arithmetic, 0.1 added three times
''' gives 0.30000000000000004, not exactly 0.3.
''' </summary>
Public Property dblPreisDEM() As Double
Get
Return _dblPreisDEM
End Get
Set(value As Double)
_dblPreisDEM = value
Me.NotifyPropertyChanged("dblPreisDEM")
End Set
End Property
Public Property dblPreisEUR() As Double
Get
Return _dblPreisEUR
End Get
Set(value As Double)
_dblPreisEUR = value
Me.NotifyPropertyChanged("dblPreisEUR")
End Set
End Property
Public Property LBewertung() As Integer
Get
Return _LBewertung
End Get
Set(value As Integer)
_LBewertung = value
Me.NotifyPropertyChanged("LBewertung")
End Set
End Property
''' <summary>
''' Lagerbewertung is text and dblLagerbewertung is a Double, with LBewertung and LBewertung2 as
''' separate Integers. All four are stored and notified independently.
''' </summary>
Public Property Lagerbewertung() As String
Get
Return _Lagerbewertung
End Get
Set(value As String)
_Lagerbewertung = value
Me.NotifyPropertyChanged("Lagerbewertung")
End Set
End Property
Public Property dblLagerbewertung() As Double
Get
Return _dblLagerbewertung
End Get
Set(value As Double)
_dblLagerbewertung = value
Me.NotifyPropertyChanged("dblLagerbewertung")
End Set
End Property
''' <summary>
''' GesamtRabatt is an Integer. Where Option Strict allows an implicit conversion from Double,
''' Visual Basic rounds half to even, so 12.5 is stored as 12 and 13.5 as 14.
''' </summary>
Public Property GesamtRabatt() As Integer
Get
Return _GesamtRabatt
End Get
Set(value As Integer)
_GesamtRabatt = value
Me.NotifyPropertyChanged("GesamtRabatt")
End Set
End Property
''' <summary>
''' MEXStueck is a Long with no range or sign check. It is not linked to Stueck.
''' </summary>
Public Property MEXStueck() As Long
Get
Return _MEXStueck
End Get
Set(value As Long)
_MEXStueck = value
Me.NotifyPropertyChanged("MEXStueck")
End Set
End Property
Public Property LBewertung2() As Integer
Get
Return _LBewertung2
End Get
Set(value As Integer)
_LBewertung2 = value
Me.NotifyPropertyChanged("LBewertung2")
End Set
End Property
''' <summary>
''' The ten SonstigesJN properties are Integers of identical shape. Each passes a literal ending in
''' the same two digits as its own name.
''' </summary>
Public Property SonstigesJN01() As Integer
Get
Return _SonstigesJN01
End Get
Set(value As Integer)
_SonstigesJN01 = value
Me.NotifyPropertyChanged("SonstigesJN01")
End Set
End Property
Public Property SonstigesJN02() As Integer
Get
Return _SonstigesJN02
End Get
Set(value As Integer)
_SonstigesJN02 = value
Me.NotifyPropertyChanged("SonstigesJN02")
End Set
End Property
Public Property SonstigesJN03() As Integer
Get
Return _SonstigesJN03
End Get
Set(value As Integer)
_SonstigesJN03 = value
Me.NotifyPropertyChanged("SonstigesJN03")
End Set
End Property
Public Property SonstigesJN04() As Integer
Get
Return _SonstigesJN04
End Get
Set(value As Integer)
_SonstigesJN04 = value
Me.NotifyPropertyChanged("SonstigesJN04")
End Set
End Property
Public Property SonstigesJN05() As Integer
Get
Return _SonstigesJN05
End Get
Set(value As Integer)
_SonstigesJN05 = value
Me.NotifyPropertyChanged("SonstigesJN05")
End Set
End Property
Public Property SonstigesJN06() As Integer
Get
Return _SonstigesJN06
End Get
Set(value As Integer)
_SonstigesJN06 = value
Me.NotifyPropertyChanged("SonstigesJN06")
End Set
End Property
Public Property SonstigesJN07() As Integer
Get
Return _SonstigesJN07
End Get
Set(value As Integer)
_SonstigesJN07 = value
Me.NotifyPropertyChanged("SonstigesJN07")
End Set
End Property
Public Property SonstigesJN08() As Integer
Get
Return _SonstigesJN08
End Get
Set(value As Integer)
_SonstigesJN08 = value
Me.NotifyPropertyChanged("SonstigesJN08")
End Set
End Property
Public Property SonstigesJN09() As Integer
Get
Return _SonstigesJN09
End Get
Set(value As Integer)
_SonstigesJN09 = value
Me.NotifyPropertyChanged("SonstigesJN09")
End Set
End Property
Public Property SonstigesJN10() As Integer
Get
Return _SonstigesJN10
End Get
Set(value As Integer)
_SonstigesJN10 = value
Me.NotifyPropertyChanged("SonstigesJN10")
End Set
End Property
''' <summary>
''' The ten SonstigesText properties share one shape. Each stores whatever String it is given,
''' including Nothing.
''' </summary>
Public Property SonstigesText01() As String
Get
Return _SonstigesText01
End Get
Set(value As String)
_SonstigesText01 = value
Me.NotifyPropertyChanged("SonstigesText01")
End Set
End Property
Public Property SonstigesText02() As String
Get
Return _SonstigesText02
End Get
Set(value As String)
_SonstigesText02 = value
Me.NotifyPropertyChanged("SonstigesText02")
End Set
End Property
Public Property SonstigesText03() As String
Get
Return _SonstigesText03
End Get
Set(value As String)
_SonstigesText03 = value
Me.NotifyPropertyChanged("SonstigesText03")
End Set
End Property
Public Property SonstigesText04() As String
Get
Return _SonstigesText04
End Get
Set(value As String)
_SonstigesText04 = value
Me.NotifyPropertyChanged("SonstigesText04")
End Set
End Property
Public Property SonstigesText05() As String
Get
Return _SonstigesText05
End Get
Set(value As String)
_SonstigesText05 = value
Me.NotifyPropertyChanged("SonstigesText05")
End Set
End Property
Public Property SonstigesText06() As String
Get
Return _SonstigesText06
End Get
Set(value As String)
_SonstigesText06 = value
Me.NotifyPropertyChanged("SonstigesText06")
End Set
End Property
Public Property SonstigesText07() As String
Get
Return _SonstigesText07
End Get
Set(value As String)
_SonstigesText07 = value
Me.NotifyPropertyChanged("SonstigesText07")
End Set
End Property
Public Property SonstigesText08() As String
Get
Return _SonstigesText08
End Get
Set(value As String)
_SonstigesText08 = value
Me.NotifyPropertyChanged("SonstigesText08")
End Set
End Property
Public Property SonstigesText09() As String
Get
Return _SonstigesText09
End Get
Set(value As String)
_SonstigesText09 = value
Me.NotifyPropertyChanged("SonstigesText09")
End Set
End Property
Public Property SonstigesText10() As String
Get
Return _SonstigesText10
End Get
Set(value As String)
_SonstigesText10 = value
Me.NotifyPropertyChanged("SonstigesText10")
End Set
End Property
''' <summary>
''' The SonstigesMemo properties behave like the SonstigesText ones. Both groups are Strings, and
''' the class treats a memo no differently from a text.
''' </summary>
Public Property SonstigesMemo01() As String
Get
Return _SonstigesMemo01
End Get
Set(value As String)
_SonstigesMemo01 = value
Me.NotifyPropertyChanged("SonstigesMemo01")
End Set
End Property
Public Property SonstigesMemo02() As String
Get
Return _SonstigesMemo02
End Get
Set(value As String)
_SonstigesMemo02 = value
Me.NotifyPropertyChanged("SonstigesMemo02")
End Set
End Property
Public Property SonstigesMemo03() As String
Get
Return _SonstigesMemo03
End Get
Set(value As String)
_SonstigesMemo03 = value
Me.NotifyPropertyChanged("SonstigesMemo03")
End Set
End Property
Public Property SonstigesMemo04() As String
Get
Return _SonstigesMemo04
End Get
Set(value As String)
_SonstigesMemo04 = value
Me.NotifyPropertyChanged("SonstigesMemo04")
End Set
End Property
Public Property SonstigesMemo05() As String
Get
Return _SonstigesMemo05
End Get
Set(value As String)
_SonstigesMemo05 = value
Me.NotifyPropertyChanged("SonstigesMemo05")
End Set
End Property
Public Property SonstigesMemo06() As String
Get
Return _SonstigesMemo06
End Get
Set(value As String)
_SonstigesMemo06 = value
Me.NotifyPropertyChanged("SonstigesMemo06")
End Set
End Property
Public Property SonstigesMemo07() As String
Get
Return _SonstigesMemo07
End Get
Set(value As String)
_SonstigesMemo07 = value
Me.NotifyPropertyChanged("SonstigesMemo07")
End Set
End Property
Public Property SonstigesMemo08() As String
Get
Return _SonstigesMemo08
End Get
Set(value As String)
_SonstigesMemo08 = value
Me.NotifyPropertyChanged("SonstigesMemo08")
End Set
End Property
Public Property SonstigesMemo09() As String
Get
Return _SonstigesMemo09
End Get
Set(value As String)
_SonstigesMemo09 = value
Me.NotifyPropertyChanged("SonstigesMemo09")
End Set
End Property
Public Property SonstigesMemo10() As String
Get
Return _SonstigesMemo10
End Get
Set(value As String)
_SonstigesMemo10 = value
Me.NotifyPropertyChanged("SonstigesMemo10")
End Set
End Property
''' <summary>
''' HauptArtikelJN is an Integer. Nothing here keeps it consistent with StammArtikel or
''' Stammvariante.
''' </summary>
Public Property HauptArtikelJN() As Integer
Get
Return _HauptArtikelJN
End Get
Set(value As Integer)
_HauptArtikelJN = value
Me.NotifyPropertyChanged("HauptArtikelJN")
End Set
End Property
''' <summary>
''' A Double that is 0 after New(). This is the same value a real stock of 0 would show.
''' </summary>
Public Property dblBestand() As Double
Get
Return _dblBestand
End Get
Set(value As Double)
_dblBestand = value
Me.NotifyPropertyChanged("dblBestand")
End Set
End Property
Public Property dblMinBestand() As Double
Get
Return _dblMinBestand
End Get
Set(value As Double)
_dblMinBestand = value
Me.NotifyPropertyChanged("dblMinBestand")
End Set
End Property
Public Property dblAuftragBestand() As Double
Get
Return _dblAuftragBestand
End Get
Set(value As Double)
_dblAuftragBestand = value
Me.NotifyPropertyChanged("dblAuftragBestand")
End Set
End Property
''' <summary>
''' dblTotalBestand is stored as given. Setting dblBestand, dblAuftragBestand or
''' dblProduktionBestand does not recalculate it.
''' </summary>
Public Property dblTotalBestand() As Double
Get
Return _dblTotalBestand
End Get
Set(value As Double)
_dblTotalBestand = value
Me.NotifyPropertyChanged("dblTotalBestand")
End Set
End Property
Public Property dblProduktionBestand() As Double
Get
Return _dblProduktionBestand
End Get
Set(value As Double)
_dblProduktionBestand = value
Me.NotifyPropertyChanged("dblProduktionBestand")
End Set
End Property
Public Property dblBestelltBestand() As Double
Get
Return _dblBestelltBestand
End Get
Set(value As Double)
_dblBestelltBestand = value
Me.NotifyPropertyChanged("dblBestelltBestand")
End Set
End Property
Public Property BarCode() As String
Get
Return _BarCode
End Get
Set(value As String)
_BarCode = value
Me.NotifyPropertyChanged("BarCode")
End Set
End Property
''' <summary>
''' EANCode is text, so leading zeros stay. It is not compared with BarCode.
''' </summary>
Public Property EANCode() As String
Get
Return _EANCode
End Get
Set(value As String)
_EANCode = value
Me.NotifyPropertyChanged("EANCode")
End Set
End Property
''' <summary>
''' The name is all lower case, and the notification string matches it. Visual Basic code compiles
''' with any casing, but lookups that compare the string may depend on the exact case, so keep it as
''' it is.
''' </summary>
Public Property productsid() As Long
Get
Return _productsid
End Get
Set(value As Long)
_productsid = value
Me.NotifyPropertyChanged("productsid")
End Set
End Property
''' <summary>
''' dblBestellt is a Double independent of dblBestelltBestand and of the text BestandBestellt.
''' </summary>
Public Property dblBestellt() As Double
Get
Return _dblBestellt
End Get
Set(value As Double)
_dblBestellt = value
Me.NotifyPropertyChanged("dblBestellt")
End Set
End Property
''' <summary>
''' Bestellnummern is one String. If it holds several numbers, splitting them is left to whoever
''' reads it.
''' </summary>
Public Property Bestellnummern() As String
Get
Return _Bestellnummern
End Get
Set(value As String)
_Bestellnummern = value
Me.NotifyPropertyChanged("Bestellnummern")
End Set
End Property
''' <summary>
''' Option1 to Option5 are Longs defaulting to 0. Each has its own setter and notification string.
''' </summary>
Public Property Option1() As Long
Get
Return _Option1
End Get
Set(value As Long)
_Option1 = value
Me.NotifyPropertyChanged("Option1")
End Set
End Property
Public Property Option2() As Long
Get
Return _Option2
End Get
Set(value As Long)
_Option2 = value
Me.NotifyPropertyChanged("Option2")
End Set
End Property
Public Property Option3() As Long
Get
Return _Option3
End Get
Set(value As Long)
_Option3 = value
Me.NotifyPropertyChanged("Option3")
End Set
End Property
Public Property Option4() As Long
Get
Return _Option4
End Get
Set(value As Long)
_Option4 = value
Me.NotifyPropertyChanged("Option4")
End Set
End Property
Public Property Option5() As Long
Get
Return _Option5
End Get
Set(value As Long)
_Option5 = value
Me.NotifyPropertyChanged("Option5")
End Set
End Property
''' <summary>
''' Gewicht is a Long, unlike NettoGewicht, EARGewicht and the VerpGewicht fields, which are
''' Doubles. It holds whole numbers only, so a fractional part cannot be kept here.
''' </summary>
Public Property Gewicht() As Long
Get
Return _Gewicht
End Get
Set(value As Long)
' A Long cannot keep a fraction. Where a Double is converted implicitly, Visual Basic rounds half
' to even, so 2.5 becomes 2 and 3.5 becomes 4.
_Gewicht = value
Me.NotifyPropertyChanged("Gewicht")
End Set
End Property
''' <summary>
''' SollBestand and dblBestandSoll are two Doubles. Setting one leaves the other as it was.
''' </summary>
Public Property SollBestand() As Double
Get
Return _SollBestand
End Get
Set(value As Double)
_SollBestand = value
Me.NotifyPropertyChanged("SollBestand")
End Set
End Property
Public Property Verpackung() As String
Get
Return _Verpackung
End Get
Set(value As String)
_Verpackung = value
Me.NotifyPropertyChanged("Verpackung")
End Set
End Property
''' <summary>
''' Stueck is a Long. A count from a Double source loses its fraction when stored.
''' </summary>
Public Property Stueck() As Long
Get
Return _Stueck
End Get
Set(value As Long)
_Stueck = value
Me.NotifyPropertyChanged("Stueck")
End Set
End Property
Public Property Herstellernummer() As String
Get
Return _Herstellernummer
End Get
Set(value As String)
_Herstellernummer = value
Me.NotifyPropertyChanged("Herstellernummer")
End Set
End Property
Public Property Chargen() As Integer
Get
Return _Chargen
End Get
Set(value As Integer)
_Chargen = value
Me.NotifyPropertyChanged("Chargen")
End Set
End Property
''' <summary>
''' Preisliste2 to Preisliste5 are Integers set one by one. None is derived from Preisliste.
''' </summary>
Public Property Preisliste2() As Integer
Get
Return _Preisliste2
End Get
Set(value As Integer)
_Preisliste2 = value
Me.NotifyPropertyChanged("Preisliste2")
End Set
End Property
Public Property Preisliste3() As Integer
Get
Return _Preisliste3
End Get
Set(value As Integer)
_Preisliste3 = value
Me.NotifyPropertyChanged("Preisliste3")
End Set
End Property
Public Property Preisliste4() As Integer
Get
Return _Preisliste4
End Get
Set(value As Integer)
_Preisliste4 = value
Me.NotifyPropertyChanged("Preisliste4")
End Set
End Property
Public Property Preisliste5() As Integer
Get
Return _Preisliste5
End Get
Set(value As Integer)
_Preisliste5 = value
Me.NotifyPropertyChanged("Preisliste5")
End Set
End Property
''' <summary>
''' Kontonummer is text, so leading zeros and separators are kept exactly as given.
''' </summary>
Public Property Kontonummer() As String
Get
Return _Kontonummer
End Get
Set(value As String)
_Kontonummer = value
Me.NotifyPropertyChanged("Kontonummer")
End Set
End Property
''' <summary>
''' EKMin, EKMax, EKMittel1, EKMittel2 and EKLast are separate Doubles. This class neither enforces
''' EKMin &lt;= EKMax nor computes the averages, so those relations hold only if the code filling
''' the record keeps them.
''' </summary>
Public Property EKMin() As Double
Get
Return _EKMin
End Get
Set(value As Double)
_EKMin = value
Me.NotifyPropertyChanged("EKMin")
End Set
End Property
Public Property EKMax() As Double
Get
Return _EKMax
End Get
Set(value As Double)
_EKMax = value
Me.NotifyPropertyChanged("EKMax")
End Set
End Property
Public Property EKMittel1() As Double
Get
Return _EKMittel1
End Get
Set(value As Double)
_EKMittel1 = value
Me.NotifyPropertyChanged("EKMittel1")
End Set
End Property
Public Property EKMittel2() As Double
Get
Return _EKMittel2
End Get
Set(value As Double)
_EKMittel2 = value
Me.NotifyPropertyChanged("EKMittel2")
End Set
End Property
Public Property EKLast() As Double
Get
Return _EKLast
End Get
Set(value As Double)
_EKLast = value
Me.NotifyPropertyChanged("EKLast")
End Set
End Property
Public Property PreisTemp() As Double
Get
Return _PreisTemp
End Get
Set(value As Double)
_PreisTemp = value
Me.NotifyPropertyChanged("PreisTemp")
End Set
End Property
''' <summary>
''' Inventar, InventarAlt and InventarFaktor are independent. Setting InventarFaktor to 2 leaves
''' Inventar unchanged.
''' </summary>
Public Property Inventar() As Double
Get
Return _Inventar
End Get
Set(value As Double)
_Inventar = value
Me.NotifyPropertyChanged("Inventar")
End Set
End Property
Public Property InventarAlt() As Double
Get
Return _InventarAlt
End Get
Set(value As Double)
_InventarAlt = value
Me.NotifyPropertyChanged("InventarAlt")
End Set
End Property
Public Property InventarFaktor() As Double
Get
Return _InventarFaktor
End Get
Set(value As Double)
_InventarFaktor = value
Me.NotifyPropertyChanged("InventarFaktor")
End Set
End Property
''' <summary>
''' Rabattgruppe is a Double, while GesamtRabatt is an Integer. Neither setter touches the other.
''' </summary>
Public Property Rabattgruppe() As Double
Get
Return _Rabattgruppe
End Get
Set(value As Double)
_Rabattgruppe = value
Me.NotifyPropertyChanged("Rabattgruppe")
End Set
End Property
''' <summary>
''' Hoch, Breit and Tief are independent Doubles with no unit or sign check. Zero is also what an
''' unset dimension holds after New(), so zero cannot tell "not set" from "set to zero".
''' </summary>
Public Property Hoch() As Double
Get
Return _Hoch
End Get
Set(value As Double)
_Hoch = value
Me.NotifyPropertyChanged("Hoch")
End Set
End Property
Public Property Breit() As Double
Get
Return _Breit
End Get
Set(value As Double)
_Breit = value
Me.NotifyPropertyChanged("Breit")
End Set
End Property
Public Property Tief() As Double
Get
Return _Tief
End Get
Set(value As Double)
_Tief = value
Me.NotifyPropertyChanged("Tief")
End Set
End Property
Public Property ArtBezKurz() As String
Get
Return _ArtBezKurz
End Get
Set(value As String)
_ArtBezKurz = value
Me.NotifyPropertyChanged("ArtBezKurz")
End Set
End Property
''' <summary>
''' PLPreis1 and PLPreis2 are Doubles not tied to the Preisliste Integers or to the text prices.
''' </summary>
Public Property PLPreis1() As Double
Get
Return _PLPreis1
End Get
Set(value As Double)
_PLPreis1 = value
Me.NotifyPropertyChanged("PLPreis1")
End Set
End Property
Public Property PLPreis2() As Double
Get
Return _PLPreis2
End Get
Set(value As Double)
_PLPreis2 = value
Me.NotifyPropertyChanged("PLPreis2")
End Set
End Property
''' <summary>
''' AnzPackstuecke is text. A value such as "3" must be parsed before any arithmetic.
''' </summary>
Public Property AnzPackstuecke() As String
Get
Return _AnzPackstuecke
End Get
Set(value As String)
_AnzPackstuecke = value
Me.NotifyPropertyChanged("AnzPackstuecke")
End Set
End Property
Public Property TempSelect() As Integer
Get
Return _TempSelect
End Get
Set(value As Integer)
_TempSelect = value
Me.NotifyPropertyChanged("TempSelect")
End Set
End Property
Public Property Artikelgruppe() As String
Get
Return _Artikelgruppe
End Get
Set(value As String)
_Artikelgruppe = value
Me.NotifyPropertyChanged("Artikelgruppe")
End Set
End Property
Public Property ErsatzArNo() As String
Get
Return _ErsatzArNo
End Get
Set(value As String)
_ErsatzArNo = value
Me.NotifyPropertyChanged("ErsatzArNo")
End Set
End Property
''' <summary>
''' MengeVPE is a Double, so a value such as 0.5 is kept. MindestBestellMenge is text and is not
''' compared with it.
''' </summary>
Public Property MengeVPE() As Double
Get
Return _MengeVPE
End Get
Set(value As Double)
_MengeVPE = value
Me.NotifyPropertyChanged("MengeVPE")
End Set
End Property
''' <summary>
''' Grundpreis4Euro to Grundpreis6Euro are text. Each stands apart from Grundpreis4Prozent to
''' Grundpreis6Prozent.
''' </summary>
Public Property Grundpreis4Euro() As String
Get
Return _Grundpreis4Euro
End Get
Set(value As String)
_Grundpreis4Euro = value
Me.NotifyPropertyChanged("Grundpreis4Euro")
End Set
End Property
Public Property Grundpreis5Euro() As String
Get
Return _Grundpreis5Euro
End Get
Set(value As String)
_Grundpreis5Euro = value
Me.NotifyPropertyChanged("Grundpreis5Euro")
End Set
End Property
Public Property Grundpreis6Euro() As String
Get
Return _Grundpreis6Euro
End Get
Set(value As String)
_Grundpreis6Euro = value
Me.NotifyPropertyChanged("Grundpreis6Euro")
End Set
End Property
''' <summary>
''' Warengruppe2 to Warengruppe5 are independent Strings. Setting one does not shift or clear the
''' others.
''' </summary>
Public Property Warengruppe2() As String
Get
Return _Warengruppe2
End Get
Set(value As String)
_Warengruppe2 = value
Me.NotifyPropertyChanged("Warengruppe2")
End Set
End Property
''' <summary>
''' The percentage fields are Doubles, while the base prices Grundpreis2Euro to Grundpreis6Euro are
''' strings. Nothing here derives one from the other, so changing a percentage updates no price.
''' </summary>
Public Property Grundpreis1Prozent() As Double
Get
Return _Grundpreis1Prozent
End Get
Set(value As Double)
_Grundpreis1Prozent = value
Me.NotifyPropertyChanged("Grundpreis1Prozent")
End Set
End Property
Public Property Grundpreis2Prozent() As Double
Get
Return _Grundpreis2Prozent
End Get
Set(value As Double)
_Grundpreis2Prozent = value
Me.NotifyPropertyChanged("Grundpreis2Prozent")
End Set
End Property
Public Property Grundpreis3Prozent() As Double
Get
Return _Grundpreis3Prozent
End Get
Set(value As Double)
_Grundpreis3Prozent = value
Me.NotifyPropertyChanged("Grundpreis3Prozent")
End Set
End Property
Public Property Grundpreis4Prozent() As Double
Get
Return _Grundpreis4Prozent
End Get
Set(value As Double)
_Grundpreis4Prozent = value
Me.NotifyPropertyChanged("Grundpreis4Prozent")
End Set
End Property
Public Property Grundpreis5Prozent() As Double
Get
Return _Grundpreis5Prozent
End Get
Set(value As Double)
_Grundpreis5Prozent = value
Me.NotifyPropertyChanged("Grundpreis5Prozent")
End Set
End Property
Public Property Grundpreis6Prozent() As Double
Get
Return _Grundpreis6Prozent
End Get
Set(value As Double)
_Grundpreis6Prozent = value
Me.NotifyPropertyChanged("Grundpreis6Prozent")
End Set
End Property
''' <summary>
''' Hersteller and Herstellernummer are both text and are set separately.
''' </summary>
Public Property Hersteller() As String
Get
Return _Hersteller
End Get
Set(value As String)
_Hersteller = value
Me.NotifyPropertyChanged("Hersteller")
End Set
End Property
''' <summary>
''' ShopJN is an Integer like WEBExport. The two are independent of each other.
''' </summary>
Public Property ShopJN() As Integer
Get
Return _ShopJN
End Get
Set(value As Integer)
_ShopJN = value
Me.NotifyPropertyChanged("ShopJN")
End Set
End Property
''' <summary>
''' NeuerVK1 to NeuerVK6 and NeuerVKGueltigAb are stored on their own. Setting them changes no
''' current price field in this record.
''' </summary>
Public Property NeuerVK1() As Double
Get
Return _NeuerVK1
End Get
Set(value As Double)
_NeuerVK1 = value
Me.NotifyPropertyChanged("NeuerVK1")
End Set
End Property
Public Property NeuerVK2() As Double
Get
Return _NeuerVK2
End Get
Set(value As Double)
_NeuerVK2 = value
Me.NotifyPropertyChanged("NeuerVK2")
End Set
End Property
Public Property NeuerVK3() As Double
Get
Return _NeuerVK3
End Get
Set(value As Double)
_NeuerVK3 = value
Me.NotifyPropertyChanged("NeuerVK3")
End Set
End Property
Public Property NeuerVK4() As Double
Get
Return _NeuerVK4
End Get
Set(value As Double)
_NeuerVK4 = value
Me.NotifyPropertyChanged("NeuerVK4")
End Set
End Property
Public Property NeuerVK5() As Double
Get
Return _NeuerVK5
End Get
Set(value As Double)
_NeuerVK5 = value
Me.NotifyPropertyChanged("NeuerVK5")
End Set
End Property
Public Property NeuerVK6() As Double
Get
Return _NeuerVK6
End Get
Set(value As Double)
_NeuerVK6 = value
Me.NotifyPropertyChanged("NeuerVK6")
End Set
End Property
Public Property NeuerVKGueltigAb() As String
Get
Return _NeuerVKGueltigAb
End Get
Set(value As String)
_NeuerVKGueltigAb = value
Me.NotifyPropertyChanged("NeuerVKGueltigAb")
End Set
End Property
''' <summary>
''' EOL is an Integer. Its notification string keeps the three capitals exactly as in the name.
''' </summary>
Public Property EOL() As Integer
Get
Return _EOL
End Get
Set(value As Integer)
_EOL = value
Me.NotifyPropertyChanged("EOL")
End Set
End Property
Public Property dblDurchschnittspreis() As Double
Get
Return _dblDurchschnittspreis
End Get
Set(value As Double)
_dblDurchschnittspreis = value
Me.NotifyPropertyChanged("dblDurchschnittspreis")
End Set
End Property
''' <summary>
''' Durchschnittspreis is text and dblDurchschnittspreis is a Double, and neither setter touches the
''' other.
''' </summary>
Public Property Durchschnittspreis() As String
Get
Return _Durchschnittspreis
End Get
Set(value As String)
_Durchschnittspreis = value
Me.NotifyPropertyChanged("Durchschnittspreis")
End Set
End Property
Public Property PCSImportJN() As Integer
Get
Return _PCSImportJN
End Get
Set(value As Integer)
_PCSImportJN = value
Me.NotifyPropertyChanged("PCSImportJN")
End Set
End Property
''' <summary>
''' WWW is a String stored as given. PfadURL is separate.
''' </summary>
Public Property WWW() As String
Get
Return _WWW
End Get
Set(value As String)
_WWW = value
Me.NotifyPropertyChanged("WWW")
End Set
End Property
Public Property Katalogseite() As String
Get
Return _Katalogseite
End Get
Set(value As String)
_Katalogseite = value
Me.NotifyPropertyChanged("Katalogseite")
End Set
End Property
Public Property MKZ() As String
Get
Return _MKZ
End Get
Set(value As String)
_MKZ = value
Me.NotifyPropertyChanged("MKZ")
End Set
End Property
''' <summary>
''' TStamp is text. Setting any other property does not update it.
''' </summary>
Public Property TStamp() As String
Get
Return _TStamp
End Get
Set(value As String)
_TStamp = value
Me.NotifyPropertyChanged("TStamp")
End Set
End Property
''' <summary>
''' Warengruppe3 to Warengruppe5 are stored independently of each other and of
''' ArtikelWarengruppenID.
''' </summary>
Public Property Warengruppe3() As String
Get
Return _Warengruppe3
End Get
Set(value As String)
_Warengruppe3 = value
Me.NotifyPropertyChanged("Warengruppe3")
End Set
End Property
Public Property Warengruppe4() As String
Get
Return _Warengruppe4
End Get
Set(value As String)
_Warengruppe4 = value
Me.NotifyPropertyChanged("Warengruppe4")
End Set
End Property
Public Property Warengruppe5() As String
Get
Return _Warengruppe5
End Get
Set(value As String)
_Warengruppe5 = value
Me.NotifyPropertyChanged("Warengruppe5")
End Set
End Property
''' <summary>
''' Image and download paths are stored exactly as given. Nothing here checks that a file or address
''' exists, and Nothing is accepted.
''' </summary>
Public Property PfadBilder() As String
Get
Return _PfadBilder
End Get
Set(value As String)
_PfadBilder = value
Me.NotifyPropertyChanged("PfadBilder")
End Set
End Property
''' <summary>
''' PfadURL sits between PfadBilder and PfadBilder2 in declaration order. It is a separate String.
''' </summary>
Public Property PfadURL() As String
Get
Return _PfadURL
End Get
Set(value As String)
_PfadURL = value
Me.NotifyPropertyChanged("PfadURL")
End Set
End Property
Public Property PfadBilder2() As String
Get
Return _PfadBilder2
End Get
Set(value As String)
_PfadBilder2 = value
Me.NotifyPropertyChanged("PfadBilder2")
End Set
End Property
Public Property PfadBilder3() As String
Get
Return _PfadBilder3
End Get
Set(value As String)
_PfadBilder3 = value
Me.NotifyPropertyChanged("PfadBilder3")
End Set
End Property
Public Property PfadBilder4() As String
Get
Return _PfadBilder4
End Get
Set(value As String)
_PfadBilder4 = value
Me.NotifyPropertyChanged("PfadBilder4")
End Set
End Property
Public Property PfadBilder5() As String
Get
Return _PfadBilder5
End Get
Set(value As String)
_PfadBilder5 = value
Me.NotifyPropertyChanged("PfadBilder5")
End Set
End Property
Public Property PfadDownloadDatei1() As String
Get
Return _PfadDownloadDatei1
End Get
Set(value As String)
_PfadDownloadDatei1 = value
Me.NotifyPropertyChanged("PfadDownloadDatei1")
End Set
End Property
Public Property PfadDownloadDatei2() As String
Get
Return _PfadDownloadDatei2
End Get
Set(value As String)
_PfadDownloadDatei2 = value
Me.NotifyPropertyChanged("PfadDownloadDatei2")
End Set
End Property
''' <summary>
''' ArtikelWarengruppenID is a Long defaulting to 0.
''' </summary>
Public Property ArtikelWarengruppenID() As Long
Get
Return _ArtikelWarengruppenID
End Get
Set(value As Long)
_ArtikelWarengruppenID = value
Me.NotifyPropertyChanged("ArtikelWarengruppenID")
End Set
End Property
''' <summary>
''' KundenText01 to KundenText03 are Strings numbered with a leading zero, kept in their
''' notification strings too.
''' </summary>
Public Property KundenText01() As String
Get
Return _KundenText01
End Get
Set(value As String)
_KundenText01 = value
Me.NotifyPropertyChanged("KundenText01")
End Set
End Property
Public Property KundenText02() As String
Get
Return _KundenText02
End Get
Set(value As String)
_KundenText02 = value
Me.NotifyPropertyChanged("KundenText02")
End Set
End Property
Public Property KundenText03() As String
Get
Return _KundenText03
End Get
Set(value As String)
_KundenText03 = value
Me.NotifyPropertyChanged("KundenText03")
End Set
End Property
''' <summary>
''' HauptLieferant is a Long. Nothing here looks up or checks the number it holds.
''' </summary>
Public Property HauptLieferant() As Long
Get
Return _HauptLieferant
End Get
Set(value As Long)
_HauptLieferant = value
Me.NotifyPropertyChanged("HauptLieferant")
End Set
End Property
''' <summary>
''' The umlaut in Kostenträger is part of both the property name and the notification string, so
''' keep the two identical.
''' </summary>
Public Property Kostenträger() As String
Get
Return _Kostenträger
End Get
Set(value As String)
_Kostenträger = value
Me.NotifyPropertyChanged("Kostenträger")
End Set
End Property
''' <summary>
''' PfadBilderWAWI is a String independent of PfadBilder to PfadBilder5.
''' </summary>
Public Property PfadBilderWAWI() As String
Get
Return _PfadBilderWAWI
End Get
Set(value As String)
_PfadBilderWAWI = value
Me.NotifyPropertyChanged("PfadBilderWAWI")
End Set
End Property
''' <summary>
''' dblLIFO is a Double not computed in this class. dblFIFO is likewise separate.
''' </summary>
Public Property dblLIFO() As Double
Get
Return _dblLIFO
End Get
Set(value As Double)
_dblLIFO = value
Me.NotifyPropertyChanged("dblLIFO")
End Set
End Property
Public Property TempText() As String
Get
Return _TempText
End Get
Set(value As String)
_TempText = value
Me.NotifyPropertyChanged("TempText")
End Set
End Property
''' <summary>
''' NettoGewicht is a Double. The sum of it and the three VerpGewicht values is not stored anywhere
''' in this record.
''' </summary>
Public Property NettoGewicht() As Double
Get
Return _NettoGewicht
End Get
Set(value As Double)
_NettoGewicht = value
Me.NotifyPropertyChanged("NettoGewicht")
End Set
End Property
Public Property EARGewicht() As Double
Get
Return _EARGewicht
End Get
Set(value As Double)
_EARGewicht = value
Me.NotifyPropertyChanged("EARGewicht")
End Set
End Property
Public Property VerpGewichtPapier() As Double
Get
Return _VerpGewichtPapier
End Get
Set(value As Double)
_VerpGewichtPapier = value
Me.NotifyPropertyChanged("VerpGewichtPapier")
End Set
End Property
Public Property VerpGewichtFolie() As Double
Get
Return _VerpGewichtFolie
End Get
Set(value As Double)
_VerpGewichtFolie = value
Me.NotifyPropertyChanged("VerpGewichtFolie")
End Set
End Property
Public Property VerpGewichtMetall() As Double
Get
Return _VerpGewichtMetall
End Get
Set(value As Double)
_VerpGewichtMetall = value
Me.NotifyPropertyChanged("VerpGewichtMetall")
End Set
End Property
''' <summary>
''' dblBestandSoll is a Double separate from SollBestand. Each is set through its own property.
''' </summary>
Public Property dblBestandSoll() As Double
Get
Return _dblBestandSoll
End Get
Set(value As Double)
_dblBestandSoll = value
Me.NotifyPropertyChanged("dblBestandSoll")
End Set
End Property
''' <summary>
''' dblFIFO is stored as given. Nothing here derives it from stock or price fields.
''' </summary>
Public Property dblFIFO() As Double
Get
Return _dblFIFO
End Get
Set(value As Double)
_dblFIFO = value
Me.NotifyPropertyChanged("dblFIFO")
End Set
End Property
''' <summary>
''' TempJaNein is an Integer like the JN members. Any Integer value passes through unchanged.
''' </summary>
Public Property TempJaNein() As Integer
Get
Return _TempJaNein
End Get
Set(value As Integer)
_TempJaNein = value
Me.NotifyPropertyChanged("TempJaNein")
End Set
End Property
''' <summary>
''' VKCHF, VKUSD and the Endverbraucher prices hold text for each currency separately. Nothing here
''' converts between currencies, so each must be filled on its own.
''' </summary>
Public Property VKCHF() As String
Get
Return _VKCHF
End Get
Set(value As String)
_VKCHF = value
Me.NotifyPropertyChanged("VKCHF")
End Set
End Property
Public Property VKUSD() As String
Get
Return _VKUSD
End Get
Set(value As String)
_VKUSD = value
Me.NotifyPropertyChanged("VKUSD")
End Set
End Property
''' <summary>
''' EndverbraucherEUR is text. It is not derived from Preis, PreisEuro or dblPreisEUR.
''' </summary>
Public Property EndverbraucherEUR() As String
Get
Return _EndverbraucherEUR
End Get
Set(value As String)
_EndverbraucherEUR = value
Me.NotifyPropertyChanged("EndverbraucherEUR")
End Set
End Property
Public Property EndverbraucherCHF() As String
Get
Return _EndverbraucherCHF
End Get
Set(value As String)
_EndverbraucherCHF = value
Me.NotifyPropertyChanged("EndverbraucherCHF")
End Set
End Property
''' <summary>
''' The last property. A new property after it also needs a field, a constructor parameter and an
''' assignment in the same position.
''' </summary>
Public Property EndverbraucherUSD() As String
Get
Return _EndverbraucherUSD
End Get
Set(value As String)
_EndverbraucherUSD = value
Me.NotifyPropertyChanged("EndverbraucherUSD")
End Set
End Property
#End Region
End Class
