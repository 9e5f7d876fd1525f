' Shared handlers that each start one sub-program or show a message, most of them by calling
' brinoFen.altatecClass.OpenSubModule with a window title, a program name and positional options.
' Many handlers first call NeueInstanzJN, which stores whether Shift is held in the shared
' ImmerNeueInstanzJN flag, and then pass that flag as the ninth argument, so the value sent
' reflects the current click. Some handlers check screen resolution, a license flag, a setting or
' a customization number before deciding what to start. The IhrProgramm handlers run an executable
' whose path is read from the registry. The only state kept between calls is that flag and the
' last user-program path.
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen
Public Class TileEvents

    ''' <summary>
    ''' Set only by NeueInstanzJN and read by the launchers that pass it on. A handler that read it
    ''' without calling NeueInstanzJN first would send the Shift state left over from an earlier
    ''' click.
    ''' </summary>
    Private Shared ImmerNeueInstanzJN As Boolean = False
    ''' <summary>
    ''' Shared and public, so its value outlives each call and can be seen outside the class. Every
    ''' IhrProgramm handler overwrites it before checking and launching the file.
    ''' </summary>
    Public Shared sProgrammPfad As String = ""

    ''' <summary>
    ''' Reads the Shift key at the moment of the call. With Shift held the flag becomes True,
    ''' otherwise it is reset to False, so one Shift-click never carries over to the next launch.
    ''' </summary>
    Public Shared Sub NeueInstanzJN()
        If My.Computer.Keyboard.ShiftKeyDown Then
            ImmerNeueInstanzJN = True
        Else
            ImmerNeueInstanzJN = False
        End If
    End Sub

    Public Shared Sub EMISCRM()
        ' The screen-resolution check gates the whole handler, so neither the birthday module nor
        ' the CRM starts when it returns False.
        If brinoFen.altatecClass.CheckBildschirmauflösung Then
            ' The registry value is used directly as a condition, so its text is coerced to
            ' Boolean. The default "1" makes the birthday check run when nothing is stored.
            If brinoFen.altatecClass.getREG("GebStarten", "1") Then
                ' Format with "y" gives the current culture's year-month pattern, which is
                ' compared as text with the stored EMISGEB value. The default "0" can never equal
                ' a formatted month, so with nothing stored the birthday module opens.
                If Format(Now(), "y") <> brinoFen.altatecClass.getREG("EMISGEB", "0") Then
                    brinoFen.altatecClass.OpenSubModule("", "Emisgeb")
                End If
            End If
            ' Called after the birthday step, so the Shift state is sampled right before the CRM
            ' launch and not before the birthday module.
            Call NeueInstanzJN()
            ' Arguments are positional. ImmerNeueInstanzJN must stay in the ninth slot, so keep
            ' the empty commas exactly when editing any of these calls.
            brinoFen.altatecClass.OpenSubModule("altatec - CRM", "ALTATEC", "ALTATEC-CRM", , , , , , ImmerNeueInstanzJN)
        End If
    End Sub

    Public Shared Sub ComCenter()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("altatec.comcenter", "altatec.comcenter.net", , , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Terminplaner()
        Call NeueInstanzJN()
        brinoFen.altatecClass.TerminplanerOeffnen(, , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub QuickWiedervorlagen()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("", "WordModul", "QuickWV", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Wiedervorlagen()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Wiedervorlagetermine", "ALTATEC", "Wiedervorlagen", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Serienassistent()
        ' Does not call NeueInstanzJN and passes no instance flag, so Shift has no effect on this
        ' launch.
        brinoFen.altatecClass.OpenSubModule("Serienbrief und Serienfax Assistent...", "ALTATEC", "Serienassistent")
    End Sub

    Public Shared Sub InfoDB()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Info - Datenbank", "ALTATECInfo", "47110815", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Projektverwaltung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Projektverwaltung", "ALTATEC", "Projektverwaltung", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Schulungsverwaltung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Schulungsverwaltung", "Schulungsverwaltung", , , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Besprechungsprotokoll()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Besprechungsprotokoll", "Projektsteuerung", "Besprechungsprotokoll", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Scanner()
        ' Removes ".exe" case-insensitively from the configured executable name to get the program
        ' name. For example, "Scan.EXE" becomes "Scan".
        brinoFen.altatecClass.OpenSubModule("Scanner- Modul", Replace(brinoFen.altatecClass.gVelveTianEXE, ".exe", "", , , CompareMethod.Text))
    End Sub

    Public Shared Sub Nachricht()
        brinoFen.altatecClass.OpenSubModule("Nachrichten versenden...", "NetMsg")
    End Sub

    Public Shared Sub Ticket()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Ticketprogramm", "ALTATEC", "Ticket", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Tickettabelle()
        Call NeueInstanzJN()
        ' From here on, a failure in either registry write or in the launch is skipped and
        ' execution moves to the next statement, so the table can still open if a write fails.
        On Error Resume Next
        ' Both stored numbers are blanked before the launch, so they are empty by the time the
        ' table module starts.
        brinoFen.altatecClass.WriteReg("TickettabelleOeffnenMasterNummer", "")
        brinoFen.altatecClass.WriteReg("TickettabelleOeffnenEMISNUmmer", "")
        brinoFen.altatecClass.OpenSubModule("Tickettabelle", "ALTATEC", "TicketTabelle", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Servicereport()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("altatec.servicereport", "ServiceReport", , , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Anrufmonitor()
        brinoFen.altatecClass.OpenSubModule("", "Telefonliste")
    End Sub

    Public Shared Sub Callcenteroutbound()
        brinoFen.altatecClass.OpenSubModule("Call Center (out bound)", "ALTATEC", "CallCenter")
    End Sub

    Public Shared Sub VertreterPLZ()
        ' Here True sits in the eighth slot. Other handlers put True in the fifth slot, the eighth
        ' slot or both, so the comma count decides which option is set.
        brinoFen.altatecClass.OpenSubModule("Vertreter - PLZ - Zuordnung...", "VertreterPLZZuordnung", , , , , , True)
    End Sub

    Public Shared Sub Projektsteuerung()
        Call NeueInstanzJN()
        ' The customization number selects the program: one value starts ProjektsteuerungGT, and
        ' every other value, including an empty one, starts the standard Projektsteuerung.
        Select Case altatecClass.gAnpassungsnummer
            Case "WELDENEX"
                brinoFen.altatecClass.OpenSubModule("Projektsteuerung", "ProjektsteuerungGT", , , , , , , ImmerNeueInstanzJN)
            Case Else
                brinoFen.altatecClass.OpenSubModule("Projektsteuerung", "Projektsteuerung", , , , , , , ImmerNeueInstanzJN)
        End Select
    End Sub

    Public Shared Sub InternetNavigator()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Inernet Navigator", "ALTATECInternetNavigator", "47110815", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Angebote()
        Call NeueInstanzJN()
        ' GetStartKey supplies the third argument, and True is set in both the fifth and the
        ' eighth slot, the same pattern used by Auftragsverwaltung, Lagerabfrage and Artikelstamm.
        brinoFen.altatecClass.OpenSubModule("Angebot Version", "ALTATECAngebot", altatecClass.GetStartKey, , True, , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Auftragsverwaltung()
        ' Same resolution gate as EMISCRM. When it fails, Shift is not even sampled and nothing
        ' opens.
        If brinoFen.altatecClass.CheckBildschirmauflösung Then
            Call NeueInstanzJN()
            brinoFen.altatecClass.OpenSubModule("Auftragsverwaltung", "ALTATEC", "Auftragsverwaltung", , True, , , True, ImmerNeueInstanzJN)
        End If
    End Sub

    Public Shared Sub Auftragsstatistik()
        Call NeueInstanzJN()
        ' The "18" in the seventh slot is passed through unchanged, alongside the start key and
        ' both True options.
        brinoFen.altatecClass.OpenSubModule("Auftragsstatistik", "AuftragsStat", altatecClass.GetStartKey, , True, , "18", True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub BI_Manager()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Business Intelligence Manager", "altatec.BIManager.net", , , , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Lagerabfrage()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Lagerabfrage...", "ALTATEC", "Lagerabfrage", , True, , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Bestellungen()
        Call NeueInstanzJN()
        ' Bestellungen, Warebuchen and Wareneingang start the same ALTATECBestell program. Only the
        ' leading code differs, and it is joined to GetStartKey by a single space, so keep code
        ' and space together when editing.
        brinoFen.altatecClass.OpenSubModule("Bestellung Version", "ALTATECBestell", "47110815 " & altatecClass.GetStartKey, , True, , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Warebuchen()
        ' Unlike Bestellungen, this handler skips NeueInstanzJN and passes no ninth argument, so
        ' it always uses OpenSubModule's own default for that slot.
        brinoFen.altatecClass.OpenSubModule("Wareneingang aus offenen Bestellungen zum Lieferant:", "ALTATECBestell", "47110817 " & altatecClass.GetStartKey, , , , , True)
    End Sub

    Public Shared Sub Artikelstamm()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Artikelstammdaten", "ALTATEC", "Artikelstamm", , True, , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Zahlungsverkehr()
        brinoFen.altatecClass.OpenSubModule("Zahlungsverkehr", "EMISZV", altatecClass.GetStartKey, , True, , , True)
    End Sub

    Public Shared Sub Kassenbuch()
        brinoFen.altatecClass.OpenSubModule("Kassenbuch", "ALTATEC", "Kasse", , , , , True)
    End Sub

    Public Shared Sub OffenePostenverwaltung()
        brinoFen.altatecClass.OpenSubModule("OP-Verwaltung", "OPVerwaltung", altatecClass.GetStartKey, , True, , , True)
    End Sub

    Public Shared Sub ProduktionsAuftrag()
        brinoFen.altatecClass.OpenSubModule("Produktionsauftrag Version", "PAAuftrag", , , True, , , True)
    End Sub

    Public Shared Sub FIBU()
        brinoFen.altatecClass.OpenSubModule("FIBU-Schnittstelle", "FIBU", altatecClass.GetStartKey, , True, , , True)
    End Sub

    Public Shared Sub Reklamation()
        brinoFen.altatecClass.OpenSubModule("altatec.rma", "RMAModul", , , , , , True)
    End Sub

    Public Shared Sub Wareneingang()
        brinoFen.altatecClass.OpenSubModule("Wareneingang Version", "ALTATECBestell", "47110816 " & altatecClass.GetStartKey, , True, , , True)
    End Sub

    Public Shared Sub ManuellerWarenzugang()
        brinoFen.altatecClass.OpenSubModule("Manueller Warenzugang", "ALTATEC", "ManuellerWarenzugang")
    End Sub

    Public Shared Sub Ladenkasse()
        If brinoFen.altatecClass.CheckBildschirmauflösung Then
            brinoFen.altatecClass.OpenSubModule("Ladenkasse /", "ALTATEC", "Ladenkasse", , True, , , True)
        End If
    End Sub

    Public Shared Sub Bestellvorschlag()
        brinoFen.altatecClass.OpenSubModule("Bestellvorschlagsliste", "ALTATEC", "Bestellvorschlag", , True, , , True)
    End Sub

    Public Shared Sub Drarirex()
        brinoFen.altatecClass.StartDrariRex()
    End Sub

    Public Shared Sub Inventur()
        ' Each of two customization numbers gets its own inventory template in WordModul, and all
        ' others get "INVENTUR". Every branch passes "34" and True in the same slots.
        Select Case altatecClass.gAnpassungsnummer
            Case "CARDIO"
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "INVENTUR5", , , , "34", True)
            Case "VALVATOR"
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "inventur1_chargen", , , , "34", True)
            Case Else
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "INVENTUR", , , , "34", True)
        End Select
    End Sub

    Public Shared Sub Inventur2()
        ' For one customization number, inventory modules 2 to 4 are replaced by a message
        ' pointing to module 1. Any other value opens the module.
        Select Case altatecClass.gAnpassungsnummer
            Case "CARDIO"
                Call altatecClass.MsgBox2("Bitte verwenden Sie das Inventurmodul 1!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            Case Else
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "INVENTUR2", , , , "34", True)
        End Select
    End Sub
    Public Shared Sub Inventur3()
        Select Case altatecClass.gAnpassungsnummer
            Case "CARDIO"
                Call altatecClass.MsgBox2("Bitte verwenden Sie das Inventurmodul 1!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            Case Else
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "INVENTUR3", , , , "34", True)
        End Select
    End Sub
    Public Shared Sub Inventur4()
        ' The fourth inventory module opens the count-list print template instead of a numbered
        ' INVENTUR name.
        Select Case altatecClass.gAnpassungsnummer
            Case "CARDIO"
                Call altatecClass.MsgBox2("Bitte verwenden Sie das Inventurmodul 1!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            Case Else
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "inventur4_zaehllistendruck", , , , "34", True)
        End Select
    End Sub

    Public Shared Sub Montageplanung()
        Call NeueInstanzJN()
        ' The fourth slot carries a short code here ("MON"). Werkstattauftrag, Katalogverwaltung,
        ' Versandmodul, Auftragsschnellerfassung, EasyLog, Reichweitenplanung and
        ' Liquiditätsübersicht fill the same slot with their own codes.
        brinoFen.altatecClass.OpenSubModule("Montageplanung", "AltatecMontage", "Montageplanung", "MON", , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Warenkorb()
        brinoFen.altatecClass.OpenSubModule("Warenkorb", "ZaltatraArtikel", "Warenkorb", , , , , True)
    End Sub

    Public Shared Sub MonteurTerminal()
        brinoFen.altatecClass.OpenSubModule("Monteur Terminal", "AltatecMontage", "Monteurterminal", , , , , True)
    End Sub

    Public Shared Sub SNVerwaltung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Seriennummernverwaltung", "SNVerwaltung", , , , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub ChargenVerwaltung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Chargenverwaltung", "ChargenVerwaltung", , , , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Liquiditätsübersicht()
        Call NeueInstanzJN()
        ' Title and program name are the same string. The third argument is a fixed code passed
        ' unchanged.
        brinoFen.altatecClass.OpenSubModule("Liquiditätsübersicht", "Liquiditätsübersicht", "875364W", "LIQ", , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Preisanfrage()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Preisanfrage - Verwaltung", "ALTATEC", "Preisanfrage", , , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Werkstattauftrag()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("altatec.werkstattauftrag", "Werkstattauftrag", , "WSA", , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Katalogverwaltung()
        brinoFen.altatecClass.OpenSubModule("Webshop Artikelzuordnung", "ALTATEC", "Katalogverwaltung", "KTV", , , , True)
    End Sub

    Public Shared Sub Versandmodul()
        brinoFen.altatecClass.OpenSubModule("Offene Lieferungen", "Ecommerce", "lieferung", "VSD", , , , True)
    End Sub

    Public Shared Sub Auftragsschnellerfassung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Auftrag Schnellerfassung", "WordModul", "auftragschnellerfassung", "ASE", , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub EasyLog()
        brinoFen.altatecClass.OpenSubModule("Logistik...", "Ecommerce", "logistik", "EAL", , , , True)
    End Sub

    Public Shared Sub Reichweitenplanung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Reichweitenplanung...", "Ecommerce", "reichweite", "RWP", , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Bestellungeinscannen()
        brinoFen.altatecClass.OpenSubModule("Eingescannte Artikel bestellen...", "ALTATEC", "BestellungEinscannen", , , , , True)
    End Sub

    Public Shared Sub Teileverwaltung()
        brinoFen.altatecClass.OpenSubModule("Teileverwaltung", "WordModul", "Teileverwaltung", , , , , True)
    End Sub

    Public Shared Sub Auftragsplaner()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Auftragsplanung", "AltatecMontage", "auftragsplanung", , , , , True, ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub ZentralerWareneingang()
        brinoFen.altatecClass.OpenSubModule("Zentraler-Wareneingang", "Wordmodul", "ZentraleWareneingang", , , , , True)
    End Sub

    Public Shared Sub WEUmbuchen()
        brinoFen.altatecClass.OpenSubModule("Wareneingangsnummer umbuchen...", "ALTATEC", "WEUmbuchen", , , , , True)
    End Sub

    Public Shared Sub LieferscheinAM()
        brinoFen.altatecClass.OpenSubModule("Lieferschein f�r Mitarbeiter", "ALTATEC", "LieferscheinAM", , , , , True)
    End Sub

    Public Shared Sub Zeitübersicht()
        brinoFen.altatecClass.OpenSubModule("", "AltatecMontage", "ap_zeiterfassung", , , , , True)
    End Sub

    Public Shared Sub Palettenkalkulation()
        brinoFen.altatecClass.OpenSubModule("", "Wordmodul", "palkal", , , , , True)
    End Sub

    Public Shared Sub LieferscheinFiliale()
        brinoFen.altatecClass.OpenSubModule("Lieferschein Filiale", "ALTATEC", "LieferscheinFiliale", , , , , True)
    End Sub

    Public Shared Sub Hilfe()
        brinoFen.altatecClass.HilfeOeffnenWIKI("Auswahlmen%C3%BC")
    End Sub

    Public Shared Sub Emistogo()
        ' These three handlers pass False in the sixth slot and leave the others empty, as
        ' Weristonline and the customer-portal calls do.
        brinoFen.altatecClass.OpenSubModule("", "Portal_to_go", , , , False)
    End Sub

    Public Shared Sub Emisphone()
        brinoFen.altatecClass.OpenSubModule("", "Portal_Phone", , , , False)
    End Sub
    Public Shared Sub Emisvideos()
        brinoFen.altatecClass.OpenSubModule("", "altatec crmerpInfo", , , , False)
    End Sub
    Public Shared Sub PersonalZeiterfassung()
        ' A global license flag gates the launch. When it is False, a message box is shown instead
        ' and nothing starts.
        If altatecClass.gZeiterfassungJN Then
            Call NeueInstanzJN()
            brinoFen.altatecClass.OpenSubModule("Personalzeiterfassung", "Personalzeiterfassung", "24111999", , , , "5", , ImmerNeueInstanzJN)
        Else
            Call altatecClass.MsgBox2("Ihre Lizenz für dieses Programm ist noch nicht freigeschaltet!" & vbCrLf &
                                   "Bitte wenden Sie sich an Ihren Vertriebsbeauftragten!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
        End If
    End Sub

    Public Shared Sub PersonalStempeluhr()
        If altatecClass.gZeiterfassungJN Then
            ' The clock program gets the same fixed third argument as PersonalZeiterfassung, but
            ' no Shift sampling or instance flag.
            brinoFen.altatecClass.OpenSubModule("", "Stempeluhr", "24111999")
        Else
            Call altatecClass.MsgBox2("Ihre Lizenz für dieses Programm ist noch nicht freigeschaltet!" & vbCrLf &
                                   "Bitte wenden Sie sich an Ihren Vertriebsbeauftragten!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
        End If


    End Sub
    Public Shared Sub Weristonline()
        brinoFen.altatecClass.OpenSubModule("", "WordModul", "Online", , , False)
    End Sub

    Public Shared Sub Projektzeiterfassung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("ALTATEC Projekt Zeiterfassung", "ProjektZeiterfassung", , , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub ProjektzeiterfassungStempeluhr()
        brinoFen.altatecClass.OpenSubModule("Projektzeiterfassung (Stempeluhr)", "ProjektStempeluhr")
    End Sub

    Public Shared Sub Verträge()
        brinoFen.altatecClass.OpenSubModule("Verträge", "ALTATEC", "Verträge", , , , , True)
    End Sub

    Public Shared Sub Urlaubsverwaltung()
        brinoFen.altatecClass.OpenSubModule("Urlaubsverwaltung", "Urlaubsverwaltung")
    End Sub

    Public Shared Sub Spesenabrechnung()
        Call NeueInstanzJN()
        ' True in the fifth slot plus the instance flag. The eighth slot is left empty here,
        ' unlike the order-related handlers.
        brinoFen.altatecClass.OpenSubModule("Spesenabrechnung", "ALTATEC", "Spesenabrechnung", , True, , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Kilometerabrechnung()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("KM - Abrechnung", "ALTATEC", "Kilometerabrechnung", , True, , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Geburtstage()
        ' Bypasses OpenSubModule and starts the executable directly with an " IDE" argument.
        ' gLocalEXEPfad is joined without a separator, so it must already end with one.
        brinoFen.altatecClass.Shell2(brinoFen.altatecClass.gLocalEXEPfad & "Emisgeb.exe IDE", vbNormalFocus, , True)
    End Sub

    Public Shared Sub Serviceverwaltung()
        Call NeueInstanzJN()
        ' Shift is sampled before the service flag is checked. When the flag is False the handler
        ' returns silently, without a message.
        If altatecClass.gServiceverwaltungJN Then
            brinoFen.altatecClass.OpenSubModule("Serviceverwaltung", "Wordmodul", "Serviceverwaltung", , , , , True, ImmerNeueInstanzJN)
        End If
    End Sub

    Public Shared Sub Tagesübersicht()
        brinoFen.altatecClass.OpenSubModule("Tages-Übersicht", "Wordmodul", "Tagesübersicht", , , , , True)
    End Sub

    Public Shared Sub TourAnrufliste()
        Call NeueInstanzJN()
        brinoFen.altatecClass.OpenSubModule("Anruferliste", "ALTATEC", "TourAnrufliste", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Tourenverwaltung()
        brinoFen.altatecClass.OpenSubModule("Tourenverwaltung", "Wordmodul", "Tourenverwaltung")
    End Sub

    Public Shared Sub Handyabgleich()
        brinoFen.altatecClass.OpenSubModule("Telefon Abgleich", "TelefonbuchExport", , , , , "24")
    End Sub

    Public Shared Sub PDAabgleich()
        brinoFen.altatecClass.OpenSubModule("ALTATEC-Adressen --> OUTLOOK", "Outlook_Export", "CE", , , , "24")
    End Sub

    Public Shared Sub NotizPrivat()
        brinoFen.altatecClass.OpenSubModule("Privater Notiz Zettel", "ALTATEC", "NotizPrivat")
    End Sub

    Public Shared Sub NotizGlobal()
        brinoFen.altatecClass.OpenSubModule("Globaler Notiz Zettel", "ALTATEC", "NotizGlobal")
    End Sub

    Public Shared Sub IhrProgramm1()
        ' Slot 1 of ten identical user-program handlers. The path comes from registry key
        ' MenuePrgPfad1, and the file must exist before Shell2 runs it; otherwise an error box
        ' appears.
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad1", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm2()
        ' Same flow as IhrProgramm1. Only the registry key number differs, and each handler writes
        ' its path into the shared sProgrammPfad.
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad2", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm3()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad3", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm4()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad4", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm5()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad5", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm6()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad6", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm7()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad7", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm8()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad8", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm9()
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad9", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub IhrProgramm10()
        ' Last of the ten slots. The slot number appears only in the registry key string, so each
        ' slot's key and handler must match.
        sProgrammPfad = altatecClass.getREG("MenuePrgPfad10", "")
        If altatecClass.FileExists(sProgrammPfad) Then
            brinoFen.altatecClass.Shell2(sProgrammPfad)
        Else
            Call altatecClass.MsgBox2("Fehler! Konnte Datei nicht finden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
        End If
    End Sub

    Public Shared Sub Konfiguration()
        ' "7" in the seventh slot is also used by Menukonfig, Nummernverwaltung, SQLExecute and
        ' Lizenzverwaltung, and is passed through unchanged.
        brinoFen.altatecClass.OpenSubModule("Konfiguration", "ALTATEC", "Konfiguration", , , , "7")
    End Sub

    Public Shared Sub Dienstprogramme()
        brinoFen.altatecClass.OpenSubModule("Dienstprogramme", "ALTATEC", "Dienstprogramme")
    End Sub

    Public Shared Sub Mandantenverwaltung()
        brinoFen.altatecClass.OpenSubModule("Mandantenverwaltung", "Mandantenverwaltung", "47110815", , , , , True)
    End Sub

    Public Shared Sub Personalstamm()
        Call NeueInstanzJN()
        ' The fixed third argument "4711" is passed along with the instance flag.
        brinoFen.altatecClass.OpenSubModule("Personalstamm", "Personalstamm", "4711", , , , , , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub Kundenportal()
        ' IIf inverts the setting: with the default "false", IIf yields True and the inner branch
        ' runs, while a true setting yields False and the Else branch runs. The IIf result is an
        ' Object that If coerces to Boolean.
        If IIf(brinoFen.altatecClass.getSVariable("kundenportal_online_jn", "Wenn Ja wird das Online Kundenportal aufgerufen.", "false",, False), False, True) Then
            ' Without gRDC, the ticket template in WordModul opens. With gRDC, the portal page
            ' opens in HTML-Viewer.
            If altatecClass.gRDC = False Then
                brinoFen.altatecClass.OpenSubModule("", "WordModul", "Ticket_Kunde", , , False)
            Else
                ' The portal address is built from the stored web user and password as query
                ' values. When the user name is blank after trimming, nothing opens and no message
                ' is shown.
                If Trim(brinoFen.altatecClass.gWEBAbfrageUSR) <> "" Then
                    brinoFen.altatecClass.OpenSubModule("", "HTML-Viewer", "https://www.portal.example/portal.php?user=" & altatecClass.gWEBAbfrageUSR & "&pw=" & altatecClass.gWEBAbfragePWD, , , False)
                End If
            End If
        Else
            ' This branch passes "HTML-Viewer.EXE" instead of "HTML-Viewer" as the program name,
            ' with the same address and the same blank-user guard.
            If Trim(altatecClass.gWEBAbfrageUSR) <> "" Then
                brinoFen.altatecClass.OpenSubModule("", "HTML-Viewer.EXE", "https://www.portal.example/portal.php?user=" & altatecClass.gWEBAbfrageUSR & "&pw=" & altatecClass.gWEBAbfragePWD, , , False)
            End If
        End If

    End Sub

    Public Shared Sub Menukonfig()
        brinoFen.altatecClass.OpenSubModule("Auswahlmenü einrichten...", "ALTATEC", "MenueKonfigurieren", , , , "7")
    End Sub

    Public Shared Sub Chat()


    End Sub

    Public Shared Sub ClientUpdate()
        brinoFen.altatecClass.OpenSubModule("Client Update", "WordModul", "CU")
    End Sub

    Public Shared Sub Datenbanktool()
        ' "20" in the seventh slot, with no start argument or instance flag.
        brinoFen.altatecClass.OpenSubModule("DB-Tool", "Dbtool", , , , , "20")
    End Sub

    Public Shared Sub ALTATECImport()
        brinoFen.altatecClass.OpenSubModule("Adressimport", "ALTATEC", "ALTATECImport", , , , "24")
    End Sub

    Public Shared Sub Nummernverwaltung()
        ' Fixed third argument "SIME" together with "7" and True, passed through unchanged.
        brinoFen.altatecClass.OpenSubModule("Nummernkreise...", "NrKreise", "SIME", , , , "7", True)
    End Sub

    Public Shared Sub SQLExecute()
        Call NeueInstanzJN()
        ' Shift is sampled so the SQL tool can open in a new instance, with "7" in the seventh
        ' slot.
        brinoFen.altatecClass.OpenSubModule("SQL Execute...", "SqlExecute", , , , , "7", , ImmerNeueInstanzJN)
    End Sub

    Public Shared Sub AltatecFernwartung()
        ' The remote-support executable is looked up in the local program folder. It is started
        ' only if it exists; otherwise an information box tells the user where to get it.
        If altatecClass.FileExists(brinoFen.altatecClass.gLocalEXEPfad & "TeamViewerQS.exe") Then
            altatecClass.Shell2(brinoFen.altatecClass.gLocalEXEPfad & "TeamViewerQS.exe", vbNormalFocus, , True)
        Else
            Call altatecClass.MsgBox2("Dieses Tool können Sie von unserer Homepage (www.support.example) herunterladen!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
        End If
    End Sub

    Public Shared Sub Wasistneu()
        ' Opens a fixed web page in HTML-Viewer with no further options.
        brinoFen.altatecClass.OpenSubModule("", "HTML-Viewer", "http://www.support.example/changelog.php")
    End Sub
    Public Shared Sub Lizenzverwaltung()
        brinoFen.altatecClass.OpenSubModule("altatec.Lizenzverwaltung", "altatec.Lizenzverwaltung", , , , , "7")
    End Sub

End Class
