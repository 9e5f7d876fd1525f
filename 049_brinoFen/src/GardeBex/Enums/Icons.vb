' Gives each icon name a fixed Integer, so an icon can be picked by name in code and stored or
' passed as a plain number. Every member has an explicit initializer, and the values climb by one
' per line from MC_Add_White = 0 up to Text_160 = 638. A member's number therefore comes from its
' own initializer and not from where it sits. The upper part holds colour-paired entries and
' klein_-prefixed groups in unbroken ranges. From actions_mail_mark_junk_icon on, the count
' continues with unprefixed names, and the last few members are appended at the end.
Namespace GardeBex.Enums
''' <summary>
''' With no As clause the underlying type is Integer, and an Icons variable left at its default
''' holds 0, which is MC_Add_White, so an unset value reads as that icon instead of as no icon.
''' Visual Basic ignores case in names, so a new member must differ from every existing one by more
''' than letter case; Settings, for instance, would clash with settings (25). A cast such as
''' CType(700, Icons) still succeeds but has no name, and its ToString gives 700.
''' </summary>
Public Enum Icons
    ''' <summary>
    ''' Add lists White first (0) and Black second (1), while every pair from MCO_Import down to
    ''' MC_Check lists Black first (Import_Black = 2, Import_White = 3; Check_Black = 18,
    ''' Check_White = 19), so neither colour is tied to even or odd values; find the other variant
    ''' by name, not by adding or subtracting 1.
    ''' </summary>
    MC_Add_White = 0
    MC_Add_Black = 1
    MCO_Import_Black = 2
    MCO_Import_White = 3
    MCO_Export_Black = 4
    MCO_Export_White = 5
    MC_Reset_Black = 6
    MC_Reset_White = 7
    MC_Help_Black = 8
    MC_Help_White = 9
    MC_Help_Outline_Black = 10
    MC_Help_Outline_White = 11
    MC_Live_Help_Black = 12
    MC_Live_Help_White = 13
    MC_Settings_Black = 14
    MC_Settings_White = 15
    MCO_Next_Black = 16
    MCO_Next_White = 17
    MC_Check_Black = 18
    MC_Check_White = 19
    ''' <summary>
    ''' The appbar_ entries and the lowercase names after them drop the MC_ pattern; Enum.Parse
    ''' without its ignoreCase flag and ToString both work on the exact declared spelling, so these
    ''' names must be matched as written.
    ''' </summary>
    appbar_magnify = 20
    appbar_power = 21
    appbar_user_tie = 22
    AllModules = 23
    Favorites = 24
    settings = 25
    link = 26
    video = 27
    image = 28
    map = 29
    smiley_happy = 30
    smiley_very_happy = 31
    smiley_frown = 32
    smiley_cry = 33
    smiley_sad = 34
    ''' <summary>
    ''' The system_ pairs put the plain name first and the _white variant one higher (close 35 and
    ''' 36, minimize 37 and 38, restore 39 and 40), an order that differs from the Black/White pairs
    ''' above.
    ''' </summary>
    system_close = 35
    system_close_white = 36
    system_minimize = 37
    system_minimize_white = 38
    system_restore = 39
    system_restore_white = 40
    ''' <summary>
    ''' From 41 through 296 every name is klein_ plus a group word and an icon name, and each group
    ''' fills one unbroken range: klein_anwendungen_ 41 to 57, klein_bearbeiten_ 58 to 80,
    ''' klein_computer_ 81 to 102 and so on. Adding an icon to a group in place would mean
    ''' renumbering every later member, which changes the member that any stored or converted number
    ''' maps to.
    ''' </summary>
    klein_anwendungen_cube = 41
    klein_anwendungen_fileEncrypted = 42
    klein_anwendungen_mailBox = 43
    klein_anwendungen_mediaPlayer = 44
    klein_anwendungen_notepad = 45
    klein_anwendungen_printDocument = 46
    ''' <summary>
    ''' Numbered suffixes such as printDocument2 and toExcel2 are independent members with their own
    ''' values (47 and 51), not variants derived from the base name.
    ''' </summary>
    klein_anwendungen_printDocument2 = 47
    klein_anwendungen_puzzle = 48
    klein_anwendungen_software = 49
    klein_anwendungen_toExcel = 50
    klein_anwendungen_toExcel2 = 51
    klein_anwendungen_windowsLogo = 52
    klein_anwendungen_windowsStartmenu = 53
    klein_anwendungen_Word1 = 54
    klein_anwendungen_Word2 = 55
    klein_anwendungen_WordExchange = 56
    klein_anwendungen_x = 57
    klein_bearbeiten_ausschneiden = 58
    klein_bearbeiten_back = 59
    klein_bearbeiten_bearbeiten = 60
    klein_bearbeiten_bearbeiten2 = 61
    klein_bearbeiten_entfernen = 62
    klein_bearbeiten_entfernen2 = 63
    klein_bearbeiten_filtern = 64
    klein_bearbeiten_filtern2 = 65
    klein_bearbeiten_filtern3 = 66
    klein_bearbeiten_filtern4 = 67
    klein_bearbeiten_find = 68
    klein_bearbeiten_findNext = 69
    klein_bearbeiten_forward = 70
    klein_bearbeiten_kopieren = 71
    klein_bearbeiten_paste = 72
    klein_bearbeiten_play = 73
    klein_bearbeiten_playback = 74
    klein_bearbeiten_redo = 75
    klein_bearbeiten_schliessen = 76
    klein_bearbeiten_search = 77
    klein_bearbeiten_searchWindow = 78
    klein_bearbeiten_select = 79
    klein_bearbeiten_undo = 80
    klein_computer_chat = 81
    klein_computer_client = 82
    klein_computer_desktopPC = 83
    klein_computer_draw = 84
    klein_computer_findPerson = 85
    klein_computer_insertMemoryCard = 86
    klein_computer_lan = 87
    klein_computer_lan2 = 88
    klein_computer_man = 89
    klein_computer_mouse = 90
    klein_computer_paint = 91
    klein_computer_pc = 92
    klein_computer_pcInfo = 93
    klein_computer_pcLocked = 94
    klein_computer_pcOnline = 95
    klein_computer_pcOnline2 = 96
    klein_computer_pcSpeech = 97
    klein_computer_people = 98
    klein_computer_speakerOff = 99
    klein_computer_speakerOn = 100
    klein_computer_user = 101
    klein_computer_woman = 102
    klein_drucken_druckenFoto = 103
    klein_drucken_druckerProblem = 104
    klein_drucken_fax = 105
    klein_drucken_faxAchtung = 106
    klein_drucken_faxBrief = 107
    klein_drucken_faxDokument = 108
    klein_drucken_faxenBunt = 109
    klein_drucken_faxFenster = 110
    klein_drucken_faxGeld = 111
    klein_drucken_faxOn = 112
    klein_drucken_faxSpeichern = 113
    klein_drucken_notizbuch = 114
    klein_drucken_suche = 115
    klein_drucken_tabelle = 116
    klein_drucken_telefon = 117
    klein_drucken_telefon2 = 118
    klein_drucken_telefonLeitung = 119
    klein_drucken_telefonOK = 120
    ''' <summary>
    ''' klein_internet_ fills 121 to 165, and klein_laufwerk_ starts directly at 166, so no spare
    ''' numbers sit between groups for later additions.
    ''' </summary>
    klein_internet_achtung = 121
    klein_internet_contacts = 122
    klein_internet_delete = 123
    klein_internet_download = 124
    klein_internet_downloadMail = 125
    klein_internet_downloadOrdnerBox = 126
    klein_internet_editOrdner = 127
    klein_internet_emailBeantworten = 128
    klein_internet_emailHtml = 129
    klein_internet_emailMitAnhang = 130
    klein_internet_emailOrdner = 131
    klein_internet_emailText = 132
    klein_internet_favorit = 133
    klein_internet_files = 134
    klein_internet_home = 135
    klein_internet_InsertIntoMessage = 136
    klein_internet_internet = 137
    klein_internet_internet2 = 138
    klein_internet_internetExplorer = 139
    klein_internet_location = 140
    klein_internet_messageClosed = 141
    klein_internet_msnLogo = 142
    klein_internet_nachricht = 143
    klein_internet_nachrichtCheckliste = 144
    klein_internet_nachrichtenOrdner = 145
    klein_internet_nachrichtenOrdnerKeinZugriff = 146
    klein_internet_nextEmailOpen = 147
    klein_internet_openEmail = 148
    klein_internet_openEmailSendBack = 149
    klein_internet_openMessage = 150
    klein_internet_Ordner = 151
    klein_internet_OrdnerBox = 152
    klein_internet_registerBuch = 153
    klein_internet_reloadOrdner = 154
    klein_internet_sendeMail = 155
    klein_internet_sendeMail2 = 156
    klein_internet_sendeOrdner = 157
    klein_internet_sendeZuPerson = 158
    klein_internet_sendFile = 159
    klein_internet_sendOpenMessage = 160
    klein_internet_sendOpenMessage2 = 161
    klein_internet_textMessageOpen = 162
    klein_internet_uploadOrdnerBox = 163
    klein_internet_voipTelefon = 164
    klein_internet_windowsInternet = 165
    klein_laufwerk_bin = 166
    klein_laufwerk_binEmpty = 167
    klein_laufwerk_cd = 168
    klein_laufwerk_cdDrive = 169
    klein_laufwerk_deleteFile = 170
    klein_laufwerk_drive = 171
    klein_laufwerk_file = 172
    klein_laufwerk_fileBig = 173
    klein_laufwerk_fileCopy = 174
    klein_laufwerk_fileDirectory = 175
    klein_laufwerk_floppyDrive = 176
    klein_laufwerk_floppyEject = 177
    klein_laufwerk_folder = 178
    klein_laufwerk_folderDelete = 179
    klein_laufwerk_folderMark = 180
    klein_laufwerk_folderMarkOpen = 181
    klein_laufwerk_folderOpen = 182
    klein_laufwerk_folderRename = 183
    klein_laufwerk_foldersOpen = 184
    klein_laufwerk_hide = 185
    klein_laufwerk_imageFolder = 186
    klein_laufwerk_insertFile = 187
    klein_laufwerk_markPC = 188
    klein_laufwerk_moveIntoFolder = 189
    klein_laufwerk_networkDrive = 190
    klein_laufwerk_networkDriveDisconnected = 191
    klein_laufwerk_nextFolder = 192
    klein_laufwerk_refreshFile = 193
    klein_laufwerk_save = 194
    klein_laufwerk_saveAll = 195
    klein_laufwerk_saveFile = 196
    klein_laufwerk_saveFile2 = 197
    klein_laufwerk_searchDirectory = 198
    klein_laufwerk_searchFolder = 199
    klein_laufwerk_show = 200
    ''' <summary>
    ''' klein_sonstiges_ (201 to 255) repeats words used elsewhere, e.g. klein_sonstiges_info = 225
    ''' beside info = 420, and klein_sonstiges_help = 223 beside MC_Help_Black = 8; each is its own
    ''' value, so choosing by a bare word picks only the unprefixed member.
    ''' </summary>
    klein_sonstiges_back = 201
    klein_sonstiges_book = 202
    klein_sonstiges_buttonUpRight = 203
    klein_sonstiges_calculator = 204
    klein_sonstiges_calendar = 205
    klein_sonstiges_camera = 206
    klein_sonstiges_cat = 207
    klein_sonstiges_check = 208
    klein_sonstiges_check2 = 209
    klein_sonstiges_check3 = 210
    klein_sonstiges_check4 = 211
    klein_sonstiges_clock = 212
    klein_sonstiges_delete = 213
    klein_sonstiges_diagram = 214
    klein_sonstiges_disabled = 215
    klein_sonstiges_down = 216
    klein_sonstiges_download = 217
    klein_sonstiges_downRight = 218
    klein_sonstiges_draw2 = 219
    klein_sonstiges_drawLine = 220
    klein_sonstiges_fill = 221
    klein_sonstiges_filter = 222
    klein_sonstiges_help = 223
    klein_sonstiges_help2 = 224
    klein_sonstiges_info = 225
    klein_sonstiges_joinFrames = 226
    klein_sonstiges_key = 227
    klein_sonstiges_keyButton = 228
    klein_sonstiges_keys = 229
    klein_sonstiges_kreisdiagramm = 230
    klein_sonstiges_leave = 231
    klein_sonstiges_moveFrame = 232
    klein_sonstiges_multiCheck = 233
    klein_sonstiges_next = 234
    klein_sonstiges_nextPage = 235
    klein_sonstiges_nextPage2 = 236
    klein_sonstiges_note = 237
    klein_sonstiges_numeration = 238
    klein_sonstiges_okButton = 239
    klein_sonstiges_pin = 240
    klein_sonstiges_pin2 = 241
    klein_sonstiges_pinError = 242
    klein_sonstiges_pinFile = 243
    klein_sonstiges_previousPage = 244
    klein_sonstiges_previousPage2 = 245
    klein_sonstiges_right = 246
    klein_sonstiges_ring = 247
    klein_sonstiges_shutdown = 248
    klein_sonstiges_square = 249
    klein_sonstiges_table = 250
    klein_sonstiges_textFileOk = 251
    klein_sonstiges_up = 252
    klein_sonstiges_upload = 253
    klein_sonstiges_warning = 254
    klein_sonstiges_write = 255
    ''' <summary>
    ''' klein_sonstiges_write = 255 is the last value that fits in a Byte; from
    ''' klein_tabelle_editTable = 256 on, CByte on a member raises an OverflowException, so these
    ''' values need at least a Short wherever they are stored.
    ''' </summary>
    klein_tabelle_editTable = 256
    klein_tabelle_table = 257
    klein_tabelle_table2 = 258
    klein_tabelle_table3 = 259
    klein_tabelle_tableAdd = 260
    klein_tabelle_tableAdd2 = 261
    klein_tabelle_tableDatabase = 262
    klein_tabelle_tableDelete = 263
    klein_tabelle_tableEdit = 264
    klein_tabelle_tableScreenshot = 265
    ''' <summary>
    ''' Suffix case varies inside klein_textverarbeitung_ (bold, Italic, Underline, TextFont); since
    ''' identifiers ignore case, code may write any casing, but ToString returns the declared one,
    ''' e.g. Italic.
    ''' </summary>
    klein_textverarbeitung_alignCenter = 266
    klein_textverarbeitung_alignLeft = 267
    klein_textverarbeitung_alignRight = 268
    klein_textverarbeitung_bold = 269
    klein_textverarbeitung_edit = 270
    klein_textverarbeitung_FillPageWithText = 271
    klein_textverarbeitung_FirstToUppercase = 272
    klein_textverarbeitung_Foto = 273
    klein_textverarbeitung_image = 274
    klein_textverarbeitung_indentLeft = 275
    klein_textverarbeitung_indentRight = 276
    klein_textverarbeitung_Italic = 277
    klein_textverarbeitung_lineSpacing = 278
    klein_textverarbeitung_lineSpacingBig = 279
    klein_textverarbeitung_lineSpacingSmall = 280
    klein_textverarbeitung_msnSpellCheck = 281
    klein_textverarbeitung_numeration = 282
    klein_textverarbeitung_numerationNumbers = 283
    klein_textverarbeitung_spellCheck = 284
    klein_textverarbeitung_StrikeThrough = 285
    klein_textverarbeitung_textEtc = 286
    klein_textverarbeitung_TextFont = 287
    klein_textverarbeitung_TextLower = 288
    klein_textverarbeitung_TextUpper = 289
    klein_textverarbeitung_Underline = 290
    klein_textverarbeitung_up = 291
    klein_textverarbeitung_upDot = 292
    klein_textverarbeitung_upLeft = 293
    klein_textverarbeitung_upRight = 294
    klein_textverarbeitung_zoomIn = 295
    ''' <summary>
    ''' zoomOut = 296 ends the klein_ section, and the count carries on at 297 on the first member
    ''' after the comment below, with no gap.
    ''' </summary>
    klein_textverarbeitung_zoomOut = 296


    'Grosse Icons
    actions_mail_mark_junk_icon = 297
    ''' <summary>
    ''' From here the names run roughly alphabetically, but some sit out of order (App_map = 312
    ''' after alt_system, drarirex = 619 after wiedervorlage), so a member's place in the alphabet
    ''' is no guide to its number.
    ''' </summary>
    abbuchen = 298
    ''' <summary>
    ''' The enum gives suffixes like 22, k or 2 no meaning: abort, abort22 and abortk are three
    ''' separate members numbered 299, 300 and 301.
    ''' </summary>
    abort = 299
    abort22 = 300
    abortk = 301
    accessories_dictionary = 302
    achtung = 303
    achtung2 = 304
    additional = 305
    adressen_zusammenfuehren = 306
    aendern = 307
    ag3 = 308
    aktualisieren = 309
    alle_anzeigen = 310
    alt_system = 311
    App_map = 312
    ampel = 313
    ampel_gelb = 314
    ampel_gruen = 315
    ampel_rot = 316
    angebot = 317
    anhoeren = 318
    anrede_einfuegen = 319
    Anrufliste = 320
    apps_preferences_desktop_printer_icon = 321
    artikelstamm = 322
    artikelstamm2 = 323
    artikel_historie = 324
    attachment = 325
    audio_volume_low = 326
    aufklappen = 327
    aufnahme = 328
    auftrag = 329
    Auftragsplan = 330
    auftragsschnellerfassung = 331
    auftrags_zettel = 332
    auftrag_oeffnen = 333
    ausgeben = 334
    ''' <summary>
    ''' auto is a Visual Basic keyword, so the brackets let it stand as a member name; the name seen
    ''' through ToString or accepted by Enum.Parse is auto, without the brackets.
    ''' </summary>
    [auto] = 335
    autotext = 336
    backup = 337
    Beenden33 = 338
    berechnen = 339
    Besprechung = 340
    bestellung = 341
    bestellvorschlag = 342
    beziehungen = 343
    bmp = 344
    ''' <summary>
    ''' bold = 345 and klein_textverarbeitung_bold = 269 are different values, so code that tests
    ''' for one does not match the other.
    ''' </summary>
    bold = 345
    brief = 346
    buero = 347
    bueroklammer = 348
    bula_suche = 349
    cad = 350
    call_center = 351
    car = 352
    chargen = 353
    clear = 354
    client = 355
    client_update = 356
    clock = 357
    Clock4 = 358
    Clock5 = 359
    colors = 360
    comcenter = 361
    company = 362
    copy = 363
    cut = 364
    daten_aktualisieren = 365
    daten_ruecksichern = 366
    daten_sichern = 367
    db_tool = 368
    db_tool2 = 369
    dienstprogramme = 370
    differenzliste = 371
    disc = 372
    document = 373
    download01 = 374
    drehen_180 = 375
    drehen_links = 376
    drehen_rechts = 377
    drucker = 378
    einlesen = 379
    email = 380
    email_outlook = 381
    altatec = 382
    emisbestellen = 383
    emisphone = 384
    emistogo3 = 385
    altatec_leiste_oben = 386
    altatec_net_transparent = 387
    excel = 388
    favorit = 389
    fax = 390
    fedi = 391
    female = 392
    fernwartung = 393
    fibu = 394
    filiale_zuordnen2 = 395
    finder = 396
    floppy = 397
    Foldericon = 398
    folderremote = 399
    font_color = 400
    g12 = 401
    g22 = 402
    geburtstag = 403
    gelberpfeil = 404
    gelesen = 405
    goback = 406
    group_edit = 407
    haken = 408
    handy = 409
    hilfe = 410
    hintergrund = 411
    hinzufuegen = 412
    home = 413
    home_verzeichnis = 414
    html = 415
    html_edit = 416
    ihr_programm = 417
    import = 418
    inet_favos = 419
    info = 420
    info_db = 421
    interesse = 422
    internet = 423
    ja = 424
    jpg = 425
    kalender = 426
    kassenbuch = 427
    key = 428
    kiste = 429
    km_abrechnung = 430
    konfig = 431
    konfig_assistent = 432
    kontakt = 433
    kontakte_termine = 434
    kopieren = 435
    kopieren2 = 436
    ladenkasse = 437
    laufkarte = 438
    letzte_nummer = 439
    liqui = 440
    listbullets = 441
    listnumbering = 442
    loeschen = 443
    loeschen2 = 444
    Maps_icon = 445
    mail_arrow_down_icon = 446
    mail_arrow_left_icon = 447
    mail_arrow_right_icon = 448
    mail_check_icon = 449
    mail_closed_icon = 450
    mail_open_icon = 451
    mail_write_pen_icon = 452
    mail_search_icon = 453
    mail_person = 454
    male = 455
    male_female = 456
    mandantenverwaltung = 457
    mann = 458
    mannfrau = 459
    menu_config = 460
    message = 461
    minimieren = 462
    montageplanung = 463
    mop2 = 464
    MyDocuments = 465
    na1 = 466
    na2 = 467
    nein = 468
    nein2 = 469
    net_send = 470
    neu_verschiedene = 471
    ''' <summary>
    ''' The leading underscore is part of these names, so _next (472) and _next22 (473) are written
    ''' and printed with it, unlike next_small and nextk just below.
    ''' </summary>
    _next = 472
    _next22 = 473
    next_small = 474
    nextk = 475
    nicht_erreicht = 476
    notebook = 477
    notebook_abgleich = 478
    note_pad = 479
    notiz_global = 480
    nummernkreise = 481
    odbc_anlegen = 482
    odbc_oeffnen = 483
    oeffnen = 484
    oeffnen_small = 485
    offene_posten2 = 486
    offene_vorgaenge = 487
    open2 = 488
    ort_suche = 489
    palettenfahne = 490
    Palettenkalkulation = 491
    paragraphcenterjustify = 492
    paragraphdecreaseindentation = 493
    paragraphincreaseindentation = 494
    paragraphleftjustify = 495
    paragraphrightjustify = 496
    password = 497
    paste = 498
    pasteword = 499
    pda = 500
    pdf = 501
    pencil = 502
    pfeilhoch = 503
    pfeilrechts = 504
    pfeilrunter = 505
    pfeil_anfang = 506
    pfeil_ende = 507
    pfeil_hoch = 508
    pfeil_runter = 509
    pfeil_vor = 510
    pfeil_zurueck = 511
    play = 512
    player_play = 513
    plz_zuordnung = 514
    png = 515
    preisabrufen = 516
    preisanfrage = 517
    print = 518
    produktionsauftrag = 519
    Projektsteuerung = 520
    projekt_verzeichnis = 521
    prospekte = 522
    rabatt = 523
    rdpNew = 524
    rechtschreibung = 525
    recovery = 526
    reichweiten = 527
    route = 528
    router = 529
    save = 530
    scanner = 531
    scannerplus = 532
    schalter = 533
    scheck = 534
    schnelltaste = 535
    schulung = 536
    screenshot = 537
    selektion_aufheben = 538
    senden = 539
    serienmail_starten = 540
    seriennummer = 541
    server = 542
    setup = 543
    sn = 544
    sofort_empfangen = 545
    soll_umsatz = 546
    spaeter = 547
    speechgross = 548
    spellcheck = 549
    sql = 550
    sql_script = 551
    start = 552
    start2 = 553
    start_auswertung = 554
    start_gebiet = 555
    start_kassenbuch = 556
    start_selektion = 557
    statistik1 = 558
    statistik2 = 559
    statistik3 = 560
    statistik4 = 561
    statistik5 = 562
    statistik6 = 563
    stempel_konfig = 564
    strikethrough = 565
    subscript = 566
    superscript = 567
    suche = 568
    swap = 569
    symbol = 570
    table = 571
    table_layout_delete = 572
    table_layout_save = 573
    tagesabschluss = 574
    teamviewer = 575
    teileverwaltung = 576
    teile_artikel = 577
    telefon = 578
    telefon2 = 579
    telefon_verbinden = 580
    terminplaner = 581
    test = 582
    test_email = 583
    text = 584
    ticket = 585
    ticket2 = 586
    tiff = 587
    timemaster = 588
    tourverwaltung = 589
    tuer = 590
    treffer_anzeigen = 591
    ungelesen = 592
    urlaub = 593
    usergroup = 594
    usergroup2 = 595
    users = 596
    verbinden = 597
    versandmodul = 598
    versandmodul2 = 599
    verschluesseln = 600
    vor = 601
    vorlage_oeffnen = 602
    vorschau = 603
    wakeonlan = 604
    wakeonlan2 = 605
    wareneingang = 606
    Wareneingang2 = 607
    Warenkorb = 608
    Webicon = 609
    webicon2 = 610
    webicon3 = 611
    webshop = 612
    web_export = 613
    weiteres = 614
    welt = 615
    werkstattauftrag = 616
    wer_online = 617
    wiedervorlage = 618
    drarirex = 619
    Windows_Fenter = 620
    Windows_Min = 621
    Windows_Voll = 622
    Windows_X2 = 623
    word = 624
    youtube = 625
    zahlungsstatistik = 626
    zahlung_zuweisen = 627
    zeige_baum = 628
    zeil_gebiet = 629
    zeiterfassung = 630
    ZentralerWareneingang = 631
    ''' <summary>
    ''' zoom_in and zoom_out (632, 633) are separate from klein_textverarbeitung_zoomIn and zoomOut
    ''' (295, 296).
    ''' </summary>
    zoom_in = 632
    zoom_out = 633
    ''' <summary>
    ''' Text_160 at 638 is the highest value, so the next new icon takes 639.
    ''' </summary>
    zurueck = 634
    ''' <summary>
    ''' Minus and SelectAll follow zurueck out of alphabetical order, so new members are appended at
    ''' the end, which leaves every earlier number as it was.
    ''' </summary>
    Minus = 635
    SelectAll = 636
    ' Named by the e-mail viewer (037) for its HTML/Text toggle.
    Html_StrictDocument_160 = 637
    ''' <summary>
    ''' Giving a new member a value already in use still compiles, but then two names share one
    ''' number and ToString returns only one of them. A member added after Text_160 also changes the
    ''' highest value stated in the summary above zurueck.
    ''' </summary>
    Text_160 = 638

End Enum
End Namespace
