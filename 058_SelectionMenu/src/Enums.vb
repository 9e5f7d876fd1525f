Imports System.ComponentModel

''' <summary>One icon per module tile of MainWindow.initAllModuleTiles (Resources/Icons/&lt;name&gt;.png).</summary>
Public Enum TileIcon
    ALTATEC_CRM
    ComCenter
    Terminplaner
    Serienassistent
    Info_Datenbank
    Projektverwaltung
    Schulungsverwaltung
    Besprechungsprotokoll
    Scanner
    Nachricht
    Ticket
    Servicereport
    Anrufmonitor
    CallCenterout_bound
    Projektsteuerung
    Angebote2
    Auftragsverwaltung2
    Lagerabfrage
    Bestellungen
    Warebuchen
    Artikelstamm
    Zahlungsverkehr
    Kassenbuch
    OffenePostenverw
    Produktionsauftrag
    FIBUSchnittstelle
    Reklamation
    Wareneingang
    Ladenkasse
    Bestellvorschlag
    Montageplanung
    SNVerwaltung
    ChargenVerwaltung
    Liquiditätsübersicht
    Preisanfrage
    Werksauftrag
    Versandmodul
    Auftragsschnellerfassung
    EasyLog
    Reichweitenplanung
    Teileverwaltung
    Auftragsplaner
    ZentralerWareneingang
    LieferscheinAM
    Hilfe
    altatecToGo
    altatecPhone
    PersonalZeiterfassung
    PersonalStempeluhr
    Verträge
    WeristOnline
    ProjektZeiterfassung
    ProjektzStempeluhr
    Urlaubsverwaltung
    Spesenabrechnung
    Kilometerabrechnung
    Geburtstage
    Tagesübersicht
    Tourenverwaltung
    Tour_Anrufliste
    Konfiguration
    Dienstprogramme
    Mandantenverwaltung
    ALTATECLiveUpdate
    Personalstamm
    Kundenportal
    Menuekonfigurieren
    ClientUpdate
    DatenbankTool
    ALTATECImport
    Nummernverwaltung
    SQLExecute
    emisfernwartung
    WasistneuInemis
    Lizenzverwaltung
End Enum

''' <summary>Kind of a search result; the Description is the group header in the result list.</summary>
Public Enum ResultType
    <Description("Anwendungen")> Applications
    <Description("altatec Module")> altatecModule
    <Description("altatec Nummer")> altatecNumber
    <Description("Auftragsnummer")> JobNumber
    <Description("Rechnungsnummer")> InvoiceNumber
    <Description("Angebotsnummer")> OfferNumber
    <Description("Bestellnummer")> OrderNumber
    <Description("MatchCode")> MatchCode
    <Description("Firma")> CompanyIdentification
    <Description("Ansprechpartner")> Contact
End Enum

''' <summary>Which tiles the menu page shows.</summary>
Public Enum ViewMode
    AllApps
    Favorites
    Home
End Enum

''' <summary>Which page the window shows: the tile menu or the profile settings.</summary>
Public Enum PageViewMode
    Menu
    Settings
End Enum

''' <summary>Modifier flags of user32 RegisterHotKey (fsModifiers).</summary>
<Flags>
Public Enum KeyModifier
    None = 0
    Alt = 1
    Control = 2
    Shift = 4
    Win = 8
End Enum
