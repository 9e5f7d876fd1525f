' Writes new address, contact-person and ticket rows to the database through three singleton
' classes whose public fields serve as input buffers. A caller fills the fields of a class's
' shared Instance, then calls its RunSave method. That method normalizes the fields, builds an
' array of Chr(7)-delimited column specs, passes it to MakeInsertString and SQLExecute, clears the
' fields and returns the new counter value as text. The contact and ticket saves return "-1" and
' write nothing while sALTATECNummer is "" or "0", so that field must be set first, for example to
' the value RunSaveADR returned. Option Compare Text makes every = and Select Case string
' comparison in this file ignore case.
Option Compare Text

Imports System.Runtime.CompilerServices
Imports ADODB
Imports MySql.Data.MySqlClient

''' <summary>
''' Collects one address in public fields and inserts it into the Adressen table through RunSaveADR.
''' Callers reach it through Instance, so they all fill and save the same object.
''' </summary>
Public Class altatecSET_ADR

    ''' <summary>
    ''' Created when the type is initialized; Instance only builds a new one if this has become
    ''' Nothing.
    ''' </summary>
    Private Shared _instance As New altatecSET_ADR

    ''' <summary>
    ''' RunSaveADR writes sKundennummer and sLieferantennummer but does not clear them afterwards,
    ''' so a value set for one save carries over to the next unless the caller overwrites it.
    ''' </summary>
    Public sKundennummer As String = ""
    Public sLieferantennummer As String = ""
    Public sFB1 As String = ""
    Public sFB2 As String = ""
    Public sFB3 As String = ""
    Public sMatchCode As String = ""
    Public sStrasse As String = ""
    Public sLand As String = ""
    Public sPLZ As String = ""
    Public sOrt As String = ""
    Public sBemerkung As String = ""
    Public sAdressgruppe As String = ""
    Public sUnterAdressgruppe As String = ""
    Public sBrachne As String = ""
    Public sKontakt As String = ""
    Public sFirmengroesse As String = ""
    Public sVertreter As String = ""
    Public sTelefon As String = ""
    Public sTelefax As String = ""
    Public sEmail As String = ""
    Public sInternet As String = ""
    Public bPrivat As Boolean = False
    Public sWEBKennwort As String = ""


    ''' <summary>
    ''' Returns the one shared object. Because the input lives in its fields, two saves prepared at
    ''' the same time would overwrite each other's values.
    ''' </summary>
    Public Shared ReadOnly Property Instance As altatecSET_ADR
        Get
            If _instance Is Nothing Then _instance = New altatecSET_ADR
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Reserves a number, normalizes country, phone and match code, derives tax values, builds 48
    ''' column specs, inserts, then clears the input. On an exception the error is logged, the
    ''' fields keep their values, and the reserved number is still returned. It is "" only if
    ''' getZählerID itself failed, so a non-empty result does not prove the row was written.
    ''' </summary>
    Public Function RunSaveADR() As String

        Dim sALTATECNummer As String = ""


        Try
            ' These defaults are handed to getStSchl_MwSt and end up in the SteuerSchluessel and
            ' MwSt columns unless that call replaces them.
            Dim sMWST As String = "19"
            Dim sSKS As String = "1"

            ' Fetched before every other step, so it is the value returned even when a later step
            ' throws.
            sALTATECNummer = getZählerID("Adressenzaehler", "")

            ' A blank country becomes "DE" before both the Bundesland lookup and the ISO
            ' conversion see it.
            If sLand.Trim = "" Then
                sLand = "DE"
            End If

            ' Receives the postcode with all spaces removed, so "70 173" becomes "70173". It gets
            ' the country as entered, because the ISO conversion only happens further down.
            ErmittleBundesland(Replace(sPLZ, " ", ""), sLand)
            ' Both numbers are normalized with "DE" as the country argument, whatever sLand holds.
            sTelefon = CheckTelefonNummer(sTelefon, "DE").Trim
            sTelefax = CheckTelefonNummer(sTelefax, "DE").Trim

            ' Fallback match code: the first 30 characters of sFB1 in upper case, e.g. "Beispiel
            ' Handel GmbH" gives "BEISPIEL HANDEL GMBH".
            If sMatchCode.Trim = "" Then
                sMatchCode = Left(sFB1.ToUpper, 30)
            End If

            ' Must run before getStSchl_MwSt, which receives the converted code.
            sLand = getLandISOCode(sLand)

            getStSchl_MwSt(sLand, "", sSKS, sMWST)

            ' Indexes 0 to 47, one entry per column. Each entry holds a type code (L, T, M, D or J
            ' here), the column name and the value, joined by Chr(7); most T entries add a number
            ' as a fourth part. Adding a column means raising the bound and filling the new slot.
            Dim SQLFeld(47) As String


            ' The reserved counter value becomes this row's ALTATECNummer.
            SQLFeld(0) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & sALTATECNummer

            SQLFeld(1) = "T" & Chr(7) & "FB1" & Chr(7) & sFB1 & Chr(7) & "50"
            SQLFeld(2) = "T" & Chr(7) & "FB2" & Chr(7) & sFB2 & Chr(7) & "50"
            SQLFeld(3) = "T" & Chr(7) & "FB3" & Chr(7) & sFB3 & Chr(7) & "50"
            SQLFeld(4) = "T" & Chr(7) & "MatchCode" & Chr(7) & sMatchCode & Chr(7) & "50"

            SQLFeld(5) = "T" & Chr(7) & "Adressgruppe" & Chr(7) & sAdressgruppe & Chr(7) & "100"

            SQLFeld(6) = "T" & Chr(7) & "Vertreter" & Chr(7) & sVertreter & Chr(7) & "100"

            SQLFeld(7) = "T" & Chr(7) & "Kontakt" & Chr(7) & sKontakt & Chr(7) & "50"


            SQLFeld(8) = "T" & Chr(7) & "Telefon" & Chr(7) & sTelefon & Chr(7) & "50"

            'mit vorwAhl
            If sTelefon.Length > 3 Then
                ' For numbers longer than three characters the last character is dropped, e.g.
                ' "0711 12345" becomes "0711 1234".
                SQLFeld(9) = "T" & Chr(7) & "StammRufNummer" & Chr(7) & Left(sTelefon, Len(sTelefon) - 1) & Chr(7) & "30"
            Else
                ' Numbers of three characters or fewer, including "", are stored unchanged.
                SQLFeld(9) = "T" & Chr(7) & "StammRufNummer" & Chr(7) & sTelefon & Chr(7) & "30"
            End If

            SQLFeld(10) = "T" & Chr(7) & "Telefax" & Chr(7) & sTelefax & Chr(7) & "50"
            SQLFeld(11) = "T" & Chr(7) & "E-Mail" & Chr(7) & sEmail & Chr(7) & "255"

            SQLFeld(12) = "M" & Chr(7) & "Bemerkung" & Chr(7) & sBemerkung

            SQLFeld(13) = "T" & Chr(7) & "Internet" & Chr(7) & sInternet & Chr(7) & "255"

            SQLFeld(14) = "T" & Chr(7) & "Strasse" & Chr(7) & sStrasse & Chr(7) & "50"
            SQLFeld(15) = "T" & Chr(7) & "Ort" & Chr(7) & sOrt & Chr(7) & "50"
            SQLFeld(16) = "T" & Chr(7) & "Land" & Chr(7) & sLand & Chr(7) & "50"


            ' Creator and last editor are both set to Username when the address is created.
            SQLFeld(17) = "T" & Chr(7) & "Angelegt_Von" & Chr(7) & Username & Chr(7) & "50"
            SQLFeld(18) = "D" & Chr(7) & "Angelegt_Am" & Chr(7)
            ' Column names with umlauts go through DBFelderUmlauteConverter; the ASCII names are
            ' written literally.
            SQLFeld(19) = "T" & Chr(7) & DBFelderUmlauteConverter("Geändert_Von") & Chr(7) & Username & Chr(7) & "50"
            SQLFeld(20) = "D" & Chr(7) & DBFelderUmlauteConverter("Geändert_Am") & Chr(7)

            ' The & operator turns the Boolean into the text "True" or "False".
            SQLFeld(21) = "J" & Chr(7) & "Privat" & Chr(7) & bPrivat

            ' SteuerSchluessel and MwSt take whatever getStSchl_MwSt left in sSKS and sMWST;
            ' Waehrung takes the current gLW.
            SQLFeld(22) = "T" & Chr(7) & "SteuerSchluessel" & Chr(7) & sSKS & Chr(7) & "5"
            SQLFeld(23) = "T" & Chr(7) & "MwSt" & Chr(7) & sMWST & Chr(7) & "5"
            SQLFeld(24) = "T" & Chr(7) & "Waehrung" & Chr(7) & gLW & Chr(7) & "5"
            SQLFeld(25) = "T" & Chr(7) & "Mahndurchschnitt" & Chr(7) & "4"

            ' Discount levels 1 to 4 are read with getREG, with "0" passed as the default.
            SQLFeld(26) = "L" & Chr(7) & "Rabatt1" & Chr(7) & getREG("RabattS1", "0")
            SQLFeld(27) = "L" & Chr(7) & "Rabatt2" & Chr(7) & getREG("RabattS2", "0")
            SQLFeld(28) = "L" & Chr(7) & "Rabatt3" & Chr(7) & getREG("RabattS3", "0")
            SQLFeld(29) = "L" & Chr(7) & "Rabatt4" & Chr(7) & getREG("RabattS4", "0")
            SQLFeld(30) = "L" & Chr(7) & "Kundenart" & Chr(7) & "1"

            ' Turnover and open-amount columns start as the fixed text "0,00 €", not as numeric
            ' zeros.
            SQLFeld(31) = "T" & Chr(7) & "WahrenumsatzVJ" & Chr(7) & "0,00 €" & Chr(7) & "20"
            SQLFeld(32) = "T" & Chr(7) & "WahrenumsatzLJ" & Chr(7) & "0,00 €" & Chr(7) & "20"
            SQLFeld(33) = "T" & Chr(7) & "WahrenumsatzGesamt" & Chr(7) & "0,00 €" & Chr(7) & "20"


            SQLFeld(34) = "T" & Chr(7) & "WahrenumsatzVJEuro" & Chr(7) & "0,00 €" & Chr(7) & "20"
            SQLFeld(35) = "T" & Chr(7) & "WahrenumsatzLJEuro" & Chr(7) & "0,00 €" & Chr(7) & "20"
            SQLFeld(36) = "T" & Chr(7) & "WahrenumsatzGesamtEuro" & Chr(7) & "0,00 €" & Chr(7) & "20"

            SQLFeld(37) = "T" & Chr(7) & "EuroOffen" & Chr(7) & "0,00 €" & Chr(7) & "50"
            SQLFeld(38) = "L" & Chr(7) & "Zahlungsgewohnheiten" & Chr(7) & "0"

            ' Payment and delivery terms come from getREG, with "" passed as the default.
            SQLFeld(39) = "T" & Chr(7) & "Zahlungsbedingungen" & Chr(7) & getREG("Zahlungsbedingungen", "") & Chr(7) & "200"
            SQLFeld(40) = "T" & Chr(7) & "Lieferart" & Chr(7) & getREG("Lieferart", "") & Chr(7) & "100"
            SQLFeld(41) = "T" & Chr(7) & "Lieferbedingungen" & Chr(7) & getREG("Lieferbedingungen", "") & Chr(7) & "100"

            SQLFeld(42) = "T" & Chr(7) & "UnterAdressgruppe" & Chr(7) & sUnterAdressgruppe & Chr(7) & "50"

            SQLFeld(43) = "T" & Chr(7) & "BasisNr" & Chr(7) & "Deutsch" & Chr(7) & "50"

            SQLFeld(44) = "T" & Chr(7) & "WEBKennwort" & Chr(7) & sWEBKennwort & Chr(7) & "30"

            SQLFeld(45) = "T" & Chr(7) & "Kundennummer" & Chr(7) & sKundennummer & Chr(7) & "30"
            SQLFeld(46) = "T" & Chr(7) & "Lieferantennummer" & Chr(7) & sLieferantennummer & Chr(7) & "30"

            SQLFeld(47) = "T" & Chr(7) & "PLZ" & Chr(7) & sPLZ & Chr(7) & "20"

            ' If this call throws, control jumps to the Catch and the field reset below is
            ' skipped.
            SQLExecute(MakeInsertString("Adressen", SQLFeld), "", False)

            'AltatecSET_Adr
            sFB1 = ""
            ' Clearing happens only after the insert, so the next address starts blank. The two
            ' number fields are deliberately absent from this list.
            sFB2 = ""
            sFB3 = ""
            sMatchCode = ""
            sStrasse = ""
            sLand = ""
            sPLZ = ""
            sOrt = ""
            sBemerkung = ""
            sAdressgruppe = ""
            sUnterAdressgruppe = ""
            sBrachne = ""
            sKontakt = ""
            sFirmengroesse = ""
            sVertreter = ""
            sTelefon = ""
            sTelefax = ""
            sEmail = ""
            sInternet = ""

            bPrivat = False
            sWEBKennwort = ""

        Catch ex As Exception
            ' The exception is logged with the class and method name and is not rethrown.
            WriteErrLog(ex, "altatecSET_ADR", "RunSaveADR")
        End Try

        Return sALTATECNummer
    End Function

End Class

''' <summary>
''' Holds one contact person for an existing address. It is used through the shared Instance like
''' altatecSET_ADR.
''' </summary>
Public Class altatecSET_ASP

    Private Shared _instance As New altatecSET_ASP

    ''' <summary>
    ''' "0" marks a contact with no address. RunSaveASP refuses to save in that state and sets the
    ''' field back to "0" after every insert, so each contact needs the address number set again.
    ''' </summary>
    Public sALTATECNummer As String = "0"
    Public sVorname As String = ""
    Public sNachname As String = ""
    Public sAnrede As String = ""
    Public sAnredeBrief As String = ""
    Public bVornameVerwendenJN As Boolean = False
    Public sBemerkung As String = ""
    Public sTelefon As String = ""
    Public sTelefonPrivat As String = ""
    Public sTelefax As String = ""
    Public sMobil As String = ""
    Public sEmail As String = ""
    Public sTitel As String = ""
    Public sFunktion As String = ""
    Public sAbteilung As String = ""
    Public sGeburtstag As String = ""
    ''' <summary>
    ''' Written to the Geändert_Am column, while Angelegt_Am is sent without a value.
    ''' </summary>
    Public sGeaendetAm As String = ""
    ''' <summary>
    ''' Becomes "0" when blank before saving, because it is written through an "L" spec.
    ''' </summary>
    Public sUe50 As String = ""


    Public Shared ReadOnly Property Instance As altatecSET_ASP
        Get
            If _instance Is Nothing Then _instance = New altatecSET_ASP
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Inserts one contact row and returns its counter value. Unlike RunSaveADR there is no Try, so
    ''' an exception from a helper or from the insert reaches the caller, and the fields stay
    ''' filled.
    ''' </summary>
    Public Function RunSaveASP() As String
        Dim sZähler As String

        ' Checked before getZählerID is called, so a missing address number fetches no counter and
        ' writes nothing; the caller gets "-1".
        If sALTATECNummer = "0" Or sALTATECNummer = "" Then
            Return "-1"
        End If

        sZähler = getZählerID("Ansprechpartner", "")

        ' All four numbers are normalized with "DE" as the country argument.
        sTelefon = CheckTelefonNummer(sTelefon, "DE").Trim
        sTelefonPrivat = CheckTelefonNummer(sTelefonPrivat, "DE").Trim
        sTelefax = CheckTelefonNummer(sTelefax, "DE").Trim
        sMobil = CheckTelefonNummer(sMobil, "DE").Trim


        sVorname = sVorname.Trim
        sNachname = sNachname.Trim

        sAnrede = sAnrede.Trim
        sAnredeBrief = sAnredeBrief.Trim

        sBemerkung = sBemerkung.Trim

        sFunktion = sFunktion.Trim
        sAbteilung = sAbteilung.Trim
        sTitel = sTitel.Trim

        sGeburtstag = sGeburtstag.Trim

        sUe50 = sUe50.Trim

        If sUe50 = "" Then
            sUe50 = "0"
        End If

        ' With no salutation but a first name, Vorname_M_W decides. "W" (in any case, because of
        ' Option Compare Text) gives "Frau", and any other result gives "Herr".
        If sAnrede = "" AndAlso sVorname <> "" Then

            sAnrede = Vorname_M_W(sVorname)
            If sAnrede = "W" Then
                sAnrede = "Frau"
            Else
                sAnrede = "Herr"
            End If
        End If

        ' Maps known salutations to a canonical form plus the matching letter greeting, e.g. "hr"
        ' becomes "Herr" with "Sehr geehrter". Only "MR." and "MRS." with the dot match; "Mr"
        ' without a dot falls through to Case Else.
        Select Case sAnrede.ToUpper
            Case "HERR", "HR", "MÄNNL."
                sAnredeBrief = "Sehr geehrter"
                sAnrede = "Herr"
            Case "FRAU", "FR", "WEIBL."
                sAnredeBrief = "Sehr geehrte"
                sAnrede = "Frau"
            Case "MR."
                sAnredeBrief = "Dear"
                sAnrede = "Mr."

            Case "MRS."
                sAnredeBrief = "Dear"
                sAnrede = "Mrs."

            Case Else
                ' A salutation beginning with "herr " or "frau " keeps its full trimmed text, e.g.
                ' "Herr Dr." stays "Herr Dr." and gets "Sehr geehrter".
                Select Case Left(sAnrede.Trim.ToLower, 5)
                    Case "herr "
                        sAnredeBrief = "Sehr geehrter"
                        sAnrede = sAnrede.Trim
                    Case "frau "
                        sAnredeBrief = "Sehr geehrte"
                        sAnrede = sAnrede.Trim
                    Case Else
                        ' Any other value turns the contact into the generic "Damen und Herren"
                        ' and clears both name fields. This includes an empty salutation with no
                        ' first name, or "Mr" without a dot, so a surname given in those cases is
                        ' not stored.
                        sAnredeBrief = "Sehr geehrte"
                        sAnrede = "Damen und Herren"
                        sVorname = ""
                        sNachname = ""

                End Select
        End Select

        ' Indexes 0 to 21, in the same Chr(7) layout as RunSaveADR; Geburtstag uses the type code
        ' "DN".
        Dim SQLFeld(21) As String


        ' The counter value is stored in the Zähler column, which RunSaveTicket matches against
        ' sASPNummer.
        SQLFeld(0) = "L" & Chr(7) & DBFelderUmlauteConverter("Zähler") & Chr(7) & sZähler


        SQLFeld(1) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & sALTATECNummer
        SQLFeld(2) = "T" & Chr(7) & "AnsprechpartnerVorname" & Chr(7) & sVorname & Chr(7) & "50"
        SQLFeld(3) = "T" & Chr(7) & "AnsprechpartnerNachname" & Chr(7) & sNachname & Chr(7) & "50"
        SQLFeld(4) = "T" & Chr(7) & "Anrede" & Chr(7) & sAnrede & Chr(7) & "50"
        SQLFeld(5) = "T" & Chr(7) & "Anrede_Brief" & Chr(7) & sAnredeBrief & Chr(7) & "255"
        SQLFeld(6) = "J" & Chr(7) & "AnsprechpartnerVorname_verwenden" & Chr(7) & bVornameVerwendenJN

        SQLFeld(7) = "T" & Chr(7) & "Telefon" & Chr(7) & sTelefon & Chr(7) & "50"

        SQLFeld(8) = "T" & Chr(7) & "Mobiltelefon" & Chr(7) & sMobil & Chr(7) & "50"

        SQLFeld(9) = "T" & Chr(7) & "Telefax" & Chr(7) & sTelefax & Chr(7) & "50"
        SQLFeld(10) = "T" & Chr(7) & "E-Mail" & Chr(7) & sEmail & Chr(7) & "255"
        SQLFeld(11) = "M" & Chr(7) & "Bemerkung" & Chr(7) & sBemerkung
        SQLFeld(12) = "T" & Chr(7) & "Angelegt_Von" & Chr(7) & Username & Chr(7) & "50"
        SQLFeld(13) = "D" & Chr(7) & "Angelegt_Am" & Chr(7)
        SQLFeld(14) = "T" & Chr(7) & DBFelderUmlauteConverter("Geändert_Von") & Chr(7) & Username & Chr(7) & "50"
        SQLFeld(15) = "D" & Chr(7) & DBFelderUmlauteConverter("Geändert_Am") & Chr(7) & sGeaendetAm
        SQLFeld(16) = "T" & Chr(7) & "Funktion" & Chr(7) & sFunktion & Chr(7) & "50"
        SQLFeld(17) = "T" & Chr(7) & "Abteilung" & Chr(7) & sAbteilung & Chr(7) & "50"
        SQLFeld(18) = "T" & Chr(7) & "Titel" & Chr(7) & sTitel & Chr(7) & "50"

        SQLFeld(19) = "T" & Chr(7) & "P_Telefon" & Chr(7) & sTelefonPrivat & Chr(7) & "50"
        SQLFeld(20) = "DN" & Chr(7) & "Geburtstag" & Chr(7) & sGeburtstag
        SQLFeld(21) = "L" & Chr(7) & "Ue50" & Chr(7) & sUe50


        ' Nothing catches an exception here, so the reset below only runs after a successful
        ' insert.
        SQLExecute(MakeInsertString("Ansprechpartner", SQLFeld), "", False)

        'altatecSet_ASP
        sALTATECNummer = "0"
        ' Every field returns to its default, bVornameVerwendenJN included, so values never leak
        ' into the next contact.
        sVorname = ""
        sNachname = ""
        sAnrede = ""
        sAnredeBrief = ""
        bVornameVerwendenJN = False
        sBemerkung = ""
        sTelefon = ""
        sTelefax = ""
        sMobil = ""
        sEmail = ""
        sFunktion = ""
        sAbteilung = ""
        sTitel = ""
        sTelefonPrivat = ""
        sGeburtstag = ""
        sGeaendetAm = ""
        sUe50 = ""


        ' The value just stored in the Zähler column, returned as text.
        Return sZähler

    End Function


End Class

''' <summary>
''' Collects one ticket and inserts it into the Ticket table. Blank contact fields are first
''' completed from the linked address and contact rows. Like the other classes, it is used through
''' Instance.
''' </summary>
Public Class altatecSET_Ticket

    Private Shared _instance As New altatecSET_Ticket

    Public sALTATECNummer As String = ""
    Public sASPNummer As String = ""
    Public sStatus As String = ""
    Public sBearbeiter As String = ""
    Public sVersion As String = ""
    Public bAbgeschlossen As Boolean = False
    Public sGeaendert_Von As String = ""
    Public sGeaendert_Am As String = ""
    Public sAngelegt_Von As String = ""
    Public sAngelegt_Am As String = ""
    Public sFB As String = ""
    ''' <summary>
    ''' When left empty, RunSaveTicket fills it with "Ticket\&lt;number&gt;\".
    ''' </summary>
    Public sPfad As String = ""
    Public sASP As String = ""
    Public sMobiltelefon As String = ""
    Public sTEL As String = ""
    Public sFax As String = ""
    Public sEMail As String = ""
    Public sModul As String = ""
    Public sInterneBem As String = ""
    Public sMeldung As String = ""
    Public sBetreff As String = ""
    Public sLoesung As String = ""
    ''' <summary>
    ''' Default priority, restored after every save.
    ''' </summary>
    Public sPrio As String = "Mittel"
    Public sAnschreibenJN As String = ""
    Public sProjektNummer As String = ""
    Public sLog As String = ""
    Public bUpdateJN As Boolean = False
    Public bFreigegebenJN As Boolean = False
    Public sEinordnung As String = ""


    Public Shared ReadOnly Property Instance As altatecSET_Ticket
        Get
            If _instance Is Nothing Then _instance = New altatecSET_Ticket
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Runs in this order: guard, reserve number, create the ticket folder, trim the input, look up
    ''' address and contact data, merge, normalize phones, fill defaults, insert, reset. Unlike the
    ''' lookups, the insert has no Try, so its exceptions reach the caller.
    ''' </summary>
    Public Function RunSaveTicket() As String


        ' These locals hold the looked-up values, which only reach the row where the matching
        ' public field is blank.
        Dim sFirma As String = ""
        Dim sTelefon As String = ""
        Dim sTelefax As String = ""
        Dim sMail As String = ""
        Dim sMobil As String = ""
        Dim sAnsprechpartner As String = ""

        Dim sZähler As String
        Dim sSQL As String

        If sALTATECNummer = "0" Or sALTATECNummer = "" Then
            Return "-1"
        End If

        sZähler = getZählerID("Ticket", "")

        ''--ZUGRIFF AUF UNTERXORDNER---
        Try
            ' Each MkDir has its own Try. If the first fails, e.g. because the Ticket folder
            ' already exists, the error goes to getErr and the numbered subfolder is still
            ' attempted.
            MkDir(gWAVPfad & "Ticket\")
        Catch ex As Exception
            getErr(ex)
        End Try
        Try
            ' Creates gWAVPfad & "Ticket\<number>\", the same relative path later stored in Pfad
            ' when sPfad is blank.
            MkDir(gWAVPfad & "Ticket\" & sZähler & "\")
        Catch ex As Exception
            getErr(ex)
        End Try

        sALTATECNummer = sALTATECNummer.Trim
        sASPNummer = sASPNummer.Trim
        sStatus = sStatus.Trim
        sBearbeiter = sBearbeiter.Trim
        sVersion = sVersion.Trim
        sGeaendert_Von = sGeaendert_Von.Trim
        sGeaendert_Am = sGeaendert_Am.Trim
        sAngelegt_Von = sAngelegt_Von.Trim
        sAngelegt_Am = sAngelegt_Am.Trim
        sFB = sFB.Trim
        sPfad = sPfad.Trim
        sASP = sASP.Trim
        sMobiltelefon = sMobiltelefon.Trim
        sTEL = sTEL.Trim
        sFax = sFax.Trim
        sEMail = sEMail.Trim
        sModul = sModul.Trim
        sInterneBem = sInterneBem.Trim
        sMeldung = sMeldung.Trim
        sBetreff = sBetreff.Trim
        sLoesung = sLoesung.Trim
        sPrio = sPrio.Trim
        sProjektNummer = sProjektNummer.Trim
        sLog = sLog.Trim


        ' The address number is bound as a parameter rather than concatenated into the SQL. The
        ' column `E-Mail` is backquoted because of the hyphen.
        sSQL = "Select FB1, FB2, Telefon, Telefax, `E-Mail` As Email From Adressen where ALTATECNummer=@ALTATECNummer;"

        Try

            Using myConnection As New MySqlConnection() With {.ConnectionString = DB_ConnString}
            myConnection.Open()
            Using myCommand As MySqlCommand = New MySqlCommand(sSQL, myConnection)
                ' A CommandTimeout of 0 lets the command wait without a time limit.
                myCommand.CommandTimeout = 0
                myCommand.Parameters.AddWithValue("@ALTATECNummer", sALTATECNummer)
                Using myDataReader As MySqlDataReader = myCommand.ExecuteReader()

                    ' Read moves to the first row, and HasRows tells whether any row came back;
                    ' only that first row is used.
                    myDataReader.Read()

                    If myDataReader.HasRows Then


                        ' The company text is FB1 and FB2 joined by a space, trimmed and cut to 50
                        ' characters, e.g. "Alpha" plus "" gives "Alpha".
                        sFirma = Left((NullConverter(myDataReader, "FB1") & " " & NullConverter(myDataReader, "FB2")).Trim, 50)

                        sTelefon = NullConverter(myDataReader, "Telefon")
                        sTelefax = NullConverter(myDataReader, "Telefax")
                        sMail = NullConverter(myDataReader, "Email")
                    End If


                    myDataReader.Close()
                    myDataReader.Dispose()
                End Using


                myCommand.Connection.Close()
                myCommand.Connection.Dispose()
                myCommand.Dispose()
            End Using

            myConnection.Close()
            myConnection.Dispose()
            End Using

        Catch ex As Exception

        End Try

        ' A failure in the address lookup was swallowed, leaving its locals empty, and this lookup
        ' runs regardless. It matches the contact by its counter column, whose name is converted
        ' for umlauts.
        sSQL = "Select Anrede, AnsprechpartnerVorname, AnsprechpartnerNachname, Telefon, Telefax, Mobiltelefon, `E-Mail` As Email From ansprechpartner where " & DBFelderUmlauteConverter("Zähler") & "=@ASPNummer;"
        Try

            Using myConnection As New MySqlConnection() With {.ConnectionString = DB_ConnString}
            myConnection.Open()
            Using myCommand As MySqlCommand = New MySqlCommand(sSQL, myConnection)
                myCommand.CommandTimeout = 0
                myCommand.Parameters.AddWithValue("@ASPNummer", sASPNummer)
                Using myDataReader As MySqlDataReader = myCommand.ExecuteReader()

                    myDataReader.Read()

                    If myDataReader.HasRows Then

                        ' The contact's phone and fax replace the address values only when longer
                        ' than three characters, so "123" keeps the address number. The email
                        ' replaces it only when it contains "@".
                        If Len(NullConverter(myDataReader, "Telefon")) > 3 Then
                            sTelefon = NullConverter(myDataReader, "Telefon")
                        End If
                        If Len(NullConverter(myDataReader, "Telefax")) > 3 Then
                            sTelefax = NullConverter(myDataReader, "Telefax")
                        End If

                        If InStr(1, NullConverter(myDataReader, "Email"), "@") <> 0 Then
                            sMail = NullConverter(myDataReader, "Email")
                        End If
                        ' Mobile has no such check and is always taken from the contact row.
                        sMobil = NullConverter(myDataReader, "Mobiltelefon")

                        ' With no first name, the display name is the salutation plus the surname;
                        ' otherwise it is the first name plus the surname.
                        If NullConverter(myDataReader, "AnsprechpartnerVorname").Trim = "" Then
                            sAnsprechpartner = (NullConverter(myDataReader, "Anrede") & " " & NullConverter(myDataReader, "AnsprechpartnerNachname")).Trim
                        Else
                            sAnsprechpartner = (NullConverter(myDataReader, "AnsprechpartnerVorname") & " " & NullConverter(myDataReader, "AnsprechpartnerNachname")).Trim
                        End If
                    End If


                    myDataReader.Close()
                    myDataReader.Dispose()
                End Using


                myCommand.Connection.Close()
                myCommand.Connection.Dispose()
                myCommand.Dispose()
            End Using

            myConnection.Close()
            myConnection.Dispose()
            End Using

        Catch ex As Exception

        End Try


        sFirma = sFirma.Trim
        sTelefon = sTelefon.Trim
        sTelefax = sTelefax.Trim
        sMail = sMail.Trim
        sMobil = sMobil.Trim
        sAnsprechpartner = sAnsprechpartner.Trim

        ' Caller-supplied values always win. Looked-up data only fills fields that are still blank
        ' after trimming.
        If sFB = "" Then
            sFB = sFirma
        End If
        If sTEL = "" Then
            sTEL = sTelefon
        End If
        If sFax = "" Then
            sFax = sTelefax
        End If
        If sMobiltelefon = "" Then
            sMobiltelefon = sMobil
        End If
        If sEMail = "" Then
            sEMail = sMail
        End If
        If sASP = "" Then
            sASP = sAnsprechpartner
        End If

        ' Normalization runs after the merge so that looked-up numbers are normalized too.
        sTEL = CheckTelefonNummer(sTEL, "DE").Trim
        sFax = CheckTelefonNummer(sFax, "DE").Trim
        sMobiltelefon = CheckTelefonNummer(sMobiltelefon, "DE").Trim

        ' Editor and creator default to Username only when the caller left them blank.
        If sGeaendert_Von = "" Then
            sGeaendert_Von = Username
        End If
        If sAngelegt_Von = "" Then
            sAngelegt_Von = Username
        End If

        ' The path is relative to gWAVPfad and matches the folder created earlier.
        If sPfad = "" Then
            sPfad = "Ticket\" & sZähler & "\"

        End If

        ' Indexes 0 to 29, in the same Chr(7) layout. Bearbeiter and Mobiltelefon are T entries
        ' with no fourth part.
        Dim SQLFeld(29) As String

        SQLFeld(0) = "L" & Chr(7) & "Nummer" & Chr(7) & sZähler

        SQLFeld(1) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & sALTATECNummer
        SQLFeld(2) = "L" & Chr(7) & "ASPNummer" & Chr(7) & sASPNummer

        SQLFeld(3) = "T" & Chr(7) & "Status" & Chr(7) & sStatus & Chr(7) & "50"
        SQLFeld(4) = "T" & Chr(7) & "Bearbeiter" & Chr(7) & sBearbeiter
        SQLFeld(5) = "T" & Chr(7) & "Version" & Chr(7) & sVersion & Chr(7) & "50"
        SQLFeld(6) = "T" & Chr(7) & "Geaendert_Von" & Chr(7) & sGeaendert_Von & Chr(7) & "50"
        SQLFeld(7) = "T" & Chr(7) & "Angelegt_Von" & Chr(7) & sAngelegt_Von & Chr(7) & "50"
        SQLFeld(8) = "T" & Chr(7) & "FB" & Chr(7) & sFB & Chr(7) & "50"
        SQLFeld(9) = "T" & Chr(7) & "Pfad" & Chr(7) & sPfad & Chr(7) & "255"
        SQLFeld(10) = "T" & Chr(7) & "ASP" & Chr(7) & sASP & Chr(7) & "50"
        SQLFeld(11) = "T" & Chr(7) & "Mobiltelefon" & Chr(7) & sMobiltelefon
        SQLFeld(12) = "T" & Chr(7) & "TEL" & Chr(7) & sTEL & Chr(7) & "50"
        SQLFeld(13) = "T" & Chr(7) & "Fax" & Chr(7) & sFax & Chr(7) & "50"
        SQLFeld(14) = "T" & Chr(7) & "EMail" & Chr(7) & sEMail & Chr(7) & "50"
        SQLFeld(15) = "T" & Chr(7) & "Modul" & Chr(7) & sModul & Chr(7) & "50"
        SQLFeld(16) = "M" & Chr(7) & "InterneBem" & Chr(7) & sInterneBem
        SQLFeld(17) = "M" & Chr(7) & "Meldung" & Chr(7) & sMeldung
        SQLFeld(18) = "T" & Chr(7) & "Betreff" & Chr(7) & sBetreff & Chr(7) & "255"
        SQLFeld(19) = "M" & Chr(7) & "Loesung" & Chr(7) & sLoesung
        SQLFeld(20) = "T" & Chr(7) & "Prio" & Chr(7) & sPrio & Chr(7) & "20"
        SQLFeld(21) = "T" & Chr(7) & "ProjektNummer" & Chr(7) & sProjektNummer & Chr(7) & "60"
        SQLFeld(22) = "M" & Chr(7) & "Log" & Chr(7) & sLog
        ' Unlike the other two classes, the creation and change dates come from the caller's
        ' fields and may be empty.
        SQLFeld(23) = "D" & Chr(7) & "Angelegt_Am" & Chr(7) & sAngelegt_Am
        SQLFeld(24) = "D" & Chr(7) & "Geaendert_Am" & Chr(7) & sGeaendert_Am
        SQLFeld(25) = "J" & Chr(7) & "Abgeschlossen" & Chr(7) & bAbgeschlossen


        SQLFeld(26) = "T" & Chr(7) & "AnschreibenJN" & Chr(7) & sAnschreibenJN & Chr(7) & "1"

        SQLFeld(27) = "J" & Chr(7) & "UpdateJN" & Chr(7) & bUpdateJN

        SQLFeld(28) = "J" & Chr(7) & "FreigegebenJN" & Chr(7) & bFreigegebenJN
        ' Einordnung goes through an "L" spec like the number columns.
        SQLFeld(29) = "L" & Chr(7) & "Einordnung" & Chr(7) & sEinordnung
        SQLExecute(MakeInsertString("Ticket", SQLFeld), "", False)

        'SET_TICKET
        sALTATECNummer = ""
        ' After a successful insert every field is reset; sPrio goes back to "Mittel" rather than
        ' to "".
        sASPNummer = ""
        sStatus = ""
        sBearbeiter = ""
        sVersion = ""
        bAbgeschlossen = False
        sGeaendert_Von = ""
        sGeaendert_Am = ""
        sAngelegt_Von = ""
        sAngelegt_Am = ""
        sFB = ""
        sPfad = ""
        sASP = ""
        sMobiltelefon = ""
        sTEL = ""
        sFax = ""
        sEMail = ""
        sModul = ""
        sInterneBem = ""
        sMeldung = ""
        sBetreff = ""
        sLoesung = ""
        sPrio = "Mittel"
        sAnschreibenJN = ""
        sProjektNummer = ""
        sLog = ""
        bUpdateJN = False
        bFreigegebenJN = False
        sEinordnung = ""

        ' This value is both the row's Nummer and the name of the folder created above.
        Return sZähler

    End Function


End Class
