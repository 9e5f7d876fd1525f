''' <summary>
''' Declares plain enumerations and no logic: a top-level Theme, a group under Enums for button
''' layouts, HTML block tags, icon names and image file types, and editor command names under
''' LantelixHTMLEditorControl. No member sets an explicit value, so each one gets an integer counted
''' from 0 in declaration order. Reordering or inserting members therefore changes the numbers of
''' the members after them, while their names stay the same.
''' </summary>
Public Enum Theme
    ''' <summary>
    ''' Office_Blue is 0, so it is the value an unassigned Theme variable or field holds.
    ''' </summary>
    Office_Blue
    Office_Black
    Altatec
End Enum
Namespace Enums
''' <summary>
''' The four values pair two sizes with and without text: Small 0, Tall 1, SmallWithText 2,
''' TallWithText 3.
''' </summary>
Public Enum ButtonType
    Small
    Tall
    SmallWithText
    TallWithText
End Enum
''' <summary>
''' Member names are lowercase HTML block element tag names, so ToString yields the tag text as
''' written; for example h3 is value 3 and its string is "h3".
''' </summary>
Public Enum FormatBlock
    p
    h1
    h2
    h3
    h4
    h5
    h6
    address
    pre
End Enum
''' <summary>
''' Names keep their mixed casing (Anrufliste, Clock4, Foldericon), so any text comparison against
''' them must match that casing. Values run from abbuchen = 0 in listed order.
''' </summary>
Public Enum Icons
    abbuchen
    abort
    abort22
    achtung
    achtung2
    adressen_zusammenfuehren
    ag3
    aktualisieren
    alle_anzeigen
    alt_system
    aendern
    angebot
    anhoeren
    anrede_einfuegen
    Anrufliste
    artikelstamm
    artikelstamm2
    artikel_historie
    aufklappen
    aufnahme
    auftrag
    Auftragsplan
    auftragsschnellerfassung
    auftrags_zettel
    auftrag_oeffnen
    ausgeben
    auto
    autotext
    backup
    Beenden33
    berechnen
    Besprechung
    bestellung
    bestellvorschlag
    beziehungen
    bmp
    brief
    bula_suche
    buero
    bueroklammer
    cad
    call_center
    car
    chargen
    client
    client_update
    clock
    Clock4
    Clock5
    colors
    comcenter
    company
    copy
    cut
    daten_aktualisieren
    daten_ruecksichern
    daten_sichern
    db_tool
    db_tool2
    dienstprogramme
    differenzliste
    disc
    document
    download01
    drehen_180
    drehen_links
    drehen_rechts
    drucker
    einlesen
    email
    email_outlook
    ''' <summary>
    ''' altatec sits outside the surrounding alphabetical run, as drarirex does further down; moving
    ''' either one renumbers every member between its old and new position.
    ''' </summary>
    altatec
    emisbestellen
    emisphone
    emistogo3
    altatec_leiste_oben
    altatec_net_transparent
    excel
    favorit
    fax
    fedi
    female
    fernwartung
    fibu
    filiale_zuordnen2
    floppy
    Foldericon
    folderremote
    g12
    g22
    geburtstag
    gelberpfeil
    gelesen
    goback
    haken
    handy
    hilfe
    hintergrund
    hinzufuegen
    home_verzeichnis
    html_edit
    ihr_programm
    import
    inet_favos
    info
    info_db
    interesse
    internet
    ja
    jpg
    kalender
    kassenbuch
    key
    kiste
    km_abrechnung
    konfig
    konfig_assistent
    kontakt
    kontakte_termine
    kopieren
    kopieren2
    ladenkasse
    laufkarte
    letzte_nummer
    liqui
    listbullets
    listnumbering
    loeschen
    loeschen2
    male
    male_female
    mandantenverwaltung
    mann
    mannfrau
    menu_config
    message
    minimieren
    montageplanung
    mop2
    MyDocuments
    na1
    na2
    nein
    nein2
    net_send
    neu_verschiedene
    next21
    next22
    nicht_erreicht
    notebook
    notebook_abgleich
    note_pad
    notiz_global
    nummernkreise
    odbc_anlegen
    odbc_oeffnen
    offene_posten2
    offene_vorgaenge
    open2
    ort_suche
    palettenfahne
    Palettenkalkulation
    paragraphcenterjustify
    paragraphdecreaseindentation
    paragraphincreaseindentation
    paragraphleftjustify
    paragraphrightjustify
    password
    paste
    pda
    pdf
    pencil
    pfeilhoch
    pfeilrechts
    pfeilrunter
    pfeil_anfang
    pfeil_ende
    pfeil_hoch
    pfeil_runter
    pfeil_vor
    pfeil_zurueck
    play
    player_play
    plz_zuordnung
    png
    preisabrufen
    preisanfrage
    produktionsauftrag
    Projektsteuerung
    projekt_verzeichnis
    prospekte
    rabatt
    rdpNew
    rechtschreibung
    recovery
    reichweiten
    route
    router
    save
    scanner
    scannerplus
    schalter
    scheck
    schnelltaste
    schulung
    screenshot
    selektion_aufheben
    senden
    serienmail_starten
    seriennummer
    server
    setup
    sn
    sofort_empfangen
    soll_umsatz
    speechgross
    spellcheck
    spaeter
    sql_script
    start
    start2
    start_auswertung
    start_gebiet
    start_kassenbuch
    start_selektion
    statistik1
    statistik2
    statistik3
    statistik4
    statistik5
    statistik6
    stempel_konfig
    suche
    table
    table_layout_delete
    table_layout_save
    tagesabschluss
    teamviewer
    teileverwaltung
    teile_artikel
    telefon
    telefon2
    telefon_verbinden
    terminplaner
    test
    test_email
    text
    ticket
    ticket2
    tiff
    timemaster
    tourverwaltung
    treffer_anzeigen
    ungelesen
    urlaub
    usergroup
    users
    verbinden
    versandmodul
    versandmodul2
    verschluesseln
    vor
    vorlage_oeffnen
    vorschau
    wakeonlan
    wakeonlan2
    wareneingang
    Wareneingang2
    Warenkorb
    Webicon
    webicon2
    webicon3
    webshop
    web_export
    welt
    werkstattauftrag
    wer_online
    wiedervorlage
    drarirex
    Windows_Fenter
    Windows_Min
    Windows_Voll
    Windows_X2
    word
    zahlungsstatistik
    zahlung_zuweisen
    zeige_baum
    zeil_gebiet
    zeiterfassung
    ZentralerWareneingang
    zoom_in
    zoom_out
    zurueck
    ''' <summary>
    ''' The oeffnen entries come after zurueck, at the end of the list; adding new members after
    ''' them leaves all existing values unchanged.
    ''' </summary>
    oeffnen
    oeffnen_small
End Enum
''' <summary>
''' ICO is 0, PNG is 1 and GIF is 2, in declaration order.
''' </summary>
Public Enum FileType
    ICO
    PNG
    GIF

End Enum
End Namespace

Namespace LantelixHTMLEditorControl
''' <summary>
''' Member names match the identifiers of the browser editing command set (document.execCommand)
''' letter for letter, for example createLink and insertOrderedList, so ToString gives the exact
''' command string. styleWithCSS in that set switches how later commands write formatting rather
''' than formatting text itself.
''' </summary>
Public Enum Command
    bold
    createLink
    decreaseFontSize
    fontName
    fontSize
    foreColor
    formatBlock
    increaseFontSize
    insertImage
    insertOrderedList
    insertUnorderedList
    italic
    justifyCenter
    justifyFull
    justifyLeft
    justifyRight
    redo
    removeFormat
    strikeThrough
    subscript
    superscript
    underline
    undo
    unlink
    styleWithCSS
End Enum
End Namespace
