' Creates a demo account for a prospect from the text of an incoming mail. It reads labelled "Key:
' value" lines, then stores an address, a contact and a follow-up record through the shared
' altatecSET_ADR, altatecSET_ASP and altatecSET_WV instances. It mails two HTML letters, one dated
' now and one six days later. It then creates a MySQL database named after the new address number,
' loads it from a dump with mysql.exe, and overwrites the seeded company, client and user rows and
' the sample user name with the prospect's data. The address number links every stage and is the
' return value. Option Compare Text makes plain string comparisons in this file case-insensitive.
Option Compare Text

Partial Public Class POP3ReaderClass

    ''' <summary>
    ''' Returns the address number from RunSaveADR, or "" when that save throws. sASPNummer is
    ''' ByRef: it receives the contact number from RunSaveASP, and it keeps the caller's value if
    ''' that stage throws. sKorrID and ssAnwender are only passed on to the error log, and sUser
    ''' only to EMailSenden.
    ''' </summary>
    Shared Function DemoUserAnlegen(sEMailDeliveryBetreff As String, sEmailText As String, ByRef sASPNummer As String, sUser As String, sKorrID As String, ssAnwender As String) As String

        Dim sData() As String
        Dim sALTATECNummer As String = ""
        ' Once a "Bemerkung: " line has been seen, every later line of the mail is appended to the
        ' remark. The remark should therefore be the last labelled block in the text.
        Dim bBemerkungStart As Boolean = False
        Dim i As Int32
        Dim sAnrede As String = ""
        Dim sVorname As String = ""
        Dim sNachname As String = ""
        Dim sFirma As String = ""
        Dim sStrasse As String = ""
        Dim sPLZ As String = ""
        Dim sOrt As String = ""
        Dim sTelefon As String = ""
        Dim sEMail As String = ""
        Dim sBetreff As String = ""
        Dim sBemerkung As String = ""
        Dim sMA As String = ""
        Dim sAnschrift As String = ""
        Dim sAnrede1 As String

        Dim sZeile As String = ""

        Dim sAnwender As String
        Dim sMandant_Name As String = ""
        Dim sDB_Server As String
        Dim sDB_Port As String
        Dim sDB_Kennwort As String
        Dim sDatei_Backup As String
        Dim sConnectionstring As String
        Dim sAns1 As String

        ' Every stage has its own Try block. A failure is logged with its block number and the
        ' last step marker in sZeile, and the method then carries on with whatever values the
        ' earlier stages left behind, except that a failed address save ends it.
        Try


            sZeile = "1000"
            ' The text is split on CR+LF only. A body that uses bare LF line breaks arrives as a
            ' single element, so every label is searched for in that one string.
            sData = Split(sEmailText, vbNewLine)

            For i = 0 To UBound(sData)
                ' While parsing, sZeile holds the current mail line rather than a step marker. A
                ' failure in this loop therefore logs the offending line itself.
                sZeile = sData(i)
                ' Each label is matched anywhere in the line, ignoring case. The value is the
                ' second piece after splitting on ": ", trimmed: "PLZ: 12345 " gives "12345", and
                ' "Ort: Bonn: Nord" gives "Bonn". If a label occurs twice, the later line wins.
                If InStr(sZeile, "Anrede: ", CompareMethod.Text) <> 0 Then sAnrede = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Vorname: ", CompareMethod.Text) <> 0 Then sVorname = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Nachname: ", CompareMethod.Text) <> 0 Then sNachname = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Firma: ", CompareMethod.Text) <> 0 Then sFirma = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Strasse: ", CompareMethod.Text) <> 0 Then sStrasse = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "PLZ: ", CompareMethod.Text) <> 0 Then sPLZ = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Ort: ", CompareMethod.Text) <> 0 Then sOrt = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "E-Mail: ", CompareMethod.Text) <> 0 Then sEMail = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Telefon: ", CompareMethod.Text) <> 0 Then sTelefon = Split(sZeile, ": ")(1).Trim
                If InStr(sZeile, "Betreff: ", CompareMethod.Text) <> 0 Then sBetreff = Split(sZeile, ": ")(1).Trim
                ' The label checks above still run in remark mode. A "Telefon: 0123" line after
                ' the remark both sets sTelefon and is appended to the remark text.
                If bBemerkungStart = True Then
                    sBemerkung &= vbNewLine & sZeile
                Else
                    If InStr(sZeile, "Bemerkung: ", CompareMethod.Text) <> 0 Then
                        ' Unlike the other fields, the first remark line is not trimmed. Only the
                        ' text between the first and the second ": " is kept from it.
                        sBemerkung = Split(sZeile, ": ")(1)
                        bBemerkungStart = True
                    End If
                End If
            Next


            sZeile = "1010"
            sMA = "Max Beispiel"

            ' Name, company, street and city go through altatecClass.ErsterBSgross before any
            ' record, letter or SQL update uses them. Salutation, postcode, phone and e-mail are
            ' used as typed.
            sVorname = altatecClass.ErsterBSgross(sVorname)
            sNachname = altatecClass.ErsterBSgross(sNachname)
            sFirma = altatecClass.ErsterBSgross(sFirma)
            sStrasse = altatecClass.ErsterBSgross(sStrasse)
            sOrt = altatecClass.ErsterBSgross(sOrt)


            sZeile = "1020"
            ' Only "Herr", in any case, selects the male greeting; any other value, including
            ' empty, gives the female one. Example: "herr" with surname "Meier" gives "Sehr
            ' geehrter Herr Meier,". sAnschrift is what both letters insert later.
            If UCase(sAnrede) = "HERR" Then
                sAnschrift = "Sehr geehrter Herr " & sNachname & ","
                sAnrede1 = "Herr " & sNachname
            Else
                sAnschrift = "Sehr geehrte Frau " & sNachname & ","
                sAnrede1 = "Frau " & sNachname
            End If

            sZeile = "1030"

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 1!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try
            sZeile = "1040"
            ' Without a company the display name becomes "surname, first name". With surname
            ' "Meier" and no first name, Trim gives "Meier,", and the trailing comma is then cut
            ' to "Meier". With both empty the result is "".
            If sFirma.Trim = "" Then
                altatecSET_ADR.Instance.sFB1 = Trim(sNachname & ", " & sVorname)
                If Right(altatecSET_ADR.Instance.sFB1, 1) = "," Then
                    altatecSET_ADR.Instance.sFB1 = Left(altatecSET_ADR.Instance.sFB1, Len(altatecSET_ADR.Instance.sFB1) - 1)
                End If
                altatecSET_ADR.Instance.bPrivat = True
            Else
                altatecSET_ADR.Instance.sFB1 = sFirma
                altatecSET_ADR.Instance.bPrivat = False
            End If
            ' sMandant_Name keeps this display name for the later updates of the company and
            ' client rows in the demo database.
            sMandant_Name = altatecSET_ADR.Instance.sFB1

            altatecSET_ADR.Instance.sStrasse = sStrasse
            altatecSET_ADR.Instance.sPLZ = sPLZ
            altatecSET_ADR.Instance.sOrt = sOrt
            altatecSET_ADR.Instance.sLand = "DE"
            altatecSET_ADR.Instance.sEmail = sEMail
            altatecSET_ADR.Instance.sTelefon = sTelefon
            ' Subject and remark are joined with a line break. The contact record below gets the
            ' same combined text.
            altatecSET_ADR.Instance.sBemerkung = sBetreff & vbNewLine & sBemerkung
            altatecSET_ADR.Instance.sVertreter = sMA
            altatecSET_ADR.Instance.sAdressgruppe = "Interessent"
            altatecSET_ADR.Instance.sUnterAdressgruppe = "Internetseite"
            altatecSET_ADR.Instance.sKontakt = "Demo-Download"
            altatecSET_ADR.Instance.sWEBKennwort = "<DEMO_PASSWORD>"
            altatecSET_ADR.Instance.sMatchCode = ""

            sZeile = "1080"
            ' The address number returned here is the prospect's login name in the mails and the
            ' suffix of the demo database name. If the save throws, the method returns "" at
            ' once.
            sALTATECNummer = altatecSET_ADR.Instance.RunSaveADR()
            sZeile = "1090"
        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 2!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
            Return sALTATECNummer
        End Try

        Try

            sZeile = "1100"

            altatecSET_ASP.Instance.sVorname = sVorname
            altatecSET_ASP.Instance.sNachname = sNachname
            ' The contact is tied to the address through the number saved in the previous stage.
            ' If that save threw, the method has already returned and this stage never runs.
            altatecSET_ASP.Instance.sALTATECNummer = sALTATECNummer
            altatecSET_ASP.Instance.sEmail = sEMail
            altatecSET_ASP.Instance.sTelefon = sTelefon
            altatecSET_ASP.Instance.sBemerkung = sBetreff & vbNewLine & sBemerkung
            altatecSET_ASP.Instance.sAnrede = sAnrede

            sZeile = "1110"
            ' The contact number goes back to the caller through the ByRef parameter. It is also
            ' passed to the follow-up record and to both mails.
            sASPNummer = altatecSET_ASP.Instance.RunSaveASP
            sZeile = "1120"

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 3!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try


            sZeile = "1130"
            altatecSET_WV.Instance.sAnMitarbeiter = sMA
            altatecSET_WV.Instance.sVonMitarbeiter = sMA
            ' The follow-up remark carries the complete original mail text, whereas the address
            ' and contact records hold only subject and remark.
            altatecSET_WV.Instance.sBemerkung = "Onlinebestellung:" & vbNewLine & vbNewLine & sEmailText
            altatecSET_WV.Instance.sALTATECNummer = sALTATECNummer
            altatecSET_WV.Instance.sASPNummer = sASPNummer

            ' When the first name is empty, Trim removes the leading space, so the contact field
            ' holds just the surname.
            altatecSET_WV.Instance.sASP = Trim(sVorname & " " & sNachname)
            altatecSET_WV.Instance.bAuftragJN = False
            altatecSET_WV.Instance.sKundenName = sFirma
            altatecSET_WV.Instance.sUhrzeit = "10:00:00"
            altatecSET_WV.Instance.sBetreff = "Onlinebestellung"

            sZeile = "1140"
            altatecSET_WV.Instance.RunSaveWV()
            sZeile = "1150"

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 4!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Dim sBody As String = ""
        Try
            sZeile = "1160"

            ' If the template file is missing, sBody stays "" and the first mail is still sent.
            ' The greeting is HTML-encoded because it is inserted into HTML; the address number,
            ' used as the login name, is inserted unencoded. Placeholders are replaced ignoring
            ' case.
            If altatecClass.FileExists(altatecClass.gWAVPfad & "Demoserver_anschreiben_Html-Code.txt") Then
                sBody = My.Computer.FileSystem.ReadAllText(altatecClass.gWAVPfad & "Demoserver_anschreiben_Html-Code.txt")
                sBody = Replace(sBody, "##Anrede##", System.Net.WebUtility.HtmlEncode(sAnschrift), , , vbTextCompare)
                sBody = Replace(sBody, "##Benutzername##", sALTATECNummer, , , vbTextCompare)
            End If

            sZeile = "1170"
            ' The recipient is the trimmed address cut to 255 characters. This first mail differs
            ' from the second in carrying the .RDP file path and being dated Now.
            POP3ReaderClass.EMailSenden(Left(Trim(sEMail), 255), "", "Ihr persönlicher altatec.demozugang", "", "\\fileserver.example\altatec_produktiv\altatec\wav\emisdemo.RDP", "", "", True, "H", False, False, False, False, altatecClass.Username, sALTATECNummer, sASPNummer, "Standardprofil", True, Now, sBody, sUser, "", True, False)

            sZeile = "1180"

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 5!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try

            sZeile = "1190"
            If altatecClass.FileExists(altatecClass.gWAVPfad & "Demoserver_anschreiben2_Html-Code.txt") Then
                ' If the second template is missing, sBody still holds the text built for the
                ' first letter, and that text is sent again.
                sBody = My.Computer.FileSystem.ReadAllText(altatecClass.gWAVPfad & "Demoserver_anschreiben2_Html-Code.txt")
                sBody = Replace(sBody, "##Anrede##", System.Net.WebUtility.HtmlEncode(sAnschrift), , , vbTextCompare)
                sBody = Replace(sBody, "##Benutzername##", sALTATECNummer, , , vbTextCompare)
            End If

            sZeile = "1200"
            ' DateAdd("d", 6, Now) dates this mail six days ahead, so a request handled on a
            ' Monday at 09:00 gives Sunday at 09:00.
            POP3ReaderClass.EMailSenden(Left(Trim(sEMail), 255), "", "altatec organisiert ihren Erfolg", "", "", "", "", True, "H", False, False, False, False, altatecClass.Username, sALTATECNummer, sASPNummer, "Standardprofil", True, DateAdd("d", 6, Now), sBody, sUser, "", True, False)

            sZeile = "1210"

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 6!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try


        sZeile = "1270"

        sAnwender = ""
        sConnectionstring = ""

        ' These values serve both connection strings. The first one names no database, so that
        ' CREATE DATABASE can run before the database exists.
        sDB_Server = "192.168.17.53"
        sDB_Port = "3306"
        sDB_Kennwort = "<DB_PASSWORD>"
        sDatei_Backup = "f:\altatec_Produktiv\ALTATEC\Sicherung_emisdemo.SQL"

        sConnectionstring = "server=" & sDB_Server & ";user id=root; password=" & sDB_Kennwort & "; port=" & sDB_Port & "; pooling=false"

        Try
            sZeile = "1280"

            ' The database name is "altatec" followed by the address number, so number 4711 gives
            ' `altatec4711`. The return value is ignored here; only an exception reaches the log,
            ' and the import below runs either way.
            altatecClass.SQLExecute("CREATE DATABASE `altatec" & sALTATECNummer & "`;", sConnectionstring, False)

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 8!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        sZeile = "1290"

        ' This second connection string points at the new database. It is used by every update
        ' that follows.
        sConnectionstring = "server=" & sDB_Server & ";user id=root; password=" & sDB_Kennwort & "; database=altatec" & sALTATECNummer & "; port=" & sDB_Port & "; pooling=false"

        Try

            sZeile = "1300"

            ' The command runs mysql.exe from gWAVPfad against the new database, feeding it the
            ' dump file. The password is handed over as a separate argument, not placed in the
            ' command text. Any non-blank text returned is treated as an error report.
            sAns1 = altatecClass.DOSAnwendungStarten(altatecClass.gWAVPfad & "mysql.exe -h" & sDB_Server & " -uroot -P" & sDB_Port & " altatec" & sALTATECNummer & " < """ & sDatei_Backup & """", sDB_Kennwort)

            sZeile = "1310"
            ' Errors here are not written to the log. They are stored as a follow-up record on a
            ' fixed address number with a fixed subject, and processing continues. The three
            ' update blocks below report failures the same way.
            If Not sAns1.Trim = "" Then
                sZeile = "1310"

                altatecSET_WV.Instance.sAnMitarbeiter = "Max Beispiel"
                altatecSET_WV.Instance.sVonMitarbeiter = "Max Beispiel"

                altatecSET_WV.Instance.sBemerkung = "DOSAnwendungStarten: " & sAns1

                altatecSET_WV.Instance.sALTATECNummer = "163"
                altatecSET_WV.Instance.sASPNummer = "0"

                altatecSET_WV.Instance.sASP = ""
                altatecSET_WV.Instance.bAuftragJN = False
                altatecSET_WV.Instance.sKundenName = "Beispiel Software AG"
                altatecSET_WV.Instance.sUhrzeit = "10:00:00"
                altatecSET_WV.Instance.sBetreff = "Fehler beim Anlegen einer DEMO-DB"

                sZeile = "1320"
                altatecSET_WV.Instance.RunSaveWV()
                sZeile = "1330"
            End If

            sZeile = "1340"

            ' The demo user name is "first name surname", or "salutation surname" when there is no
            ' first name; for example "Frau Meier". It shares a Try with the import, so an
            ' exception from DOSAnwendungStarten leaves sAnwender "" for every update below.
            If sVorname.Trim = "" Then
                sAnwender = sAnrede & " " & sNachname
            Else
                sAnwender = sVorname & " " & sNachname
            End If

            sZeile = "1350"

            ' Trim removes the stray spaces that missing parts leave. With salutation, first name
            ' and surname all empty, the name becomes "".
            sAnwender = Trim(sAnwender)

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 9!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try

            sZeile = "1360"

            ' Overwrites row Nummer 1 of firmaemis with the prospect's details. Fax and URL get
            ' fixed values, and every prospect value is escaped through DemoSqlText.
            Dim sQuery As String = "UPDATE firmaemis SET " &
                     "FB1='" & DemoSqlText(sMandant_Name) & "', " &
                     "FB2='', " &
                     "Strasse='" & DemoSqlText(sStrasse) & "', " &
                     "PLZ='" & DemoSqlText(sPLZ) & "', " &
                     "Ort='" & DemoSqlText(sOrt) & "', " &
                     "Telefon='" & DemoSqlText(sTelefon) & "', " &
                     "Telefax='01234567890', " &
                     "EMail='" & DemoSqlText(sEMail) & "', " &
                     "URL='http://www.beispiel-software.example' " &
                     "WHERE Nummer = 1"

            sZeile = "1370"
            ' Unlike the CREATE DATABASE call, this return value is checked: trimmed, non-blank
            ' text counts as a failure.
            sAns1 = altatecClass.SQLExecute(sQuery, sConnectionstring, False).Trim

            sZeile = "1380"
            If Not sAns1 = "" Then

                sZeile = "1390"
                altatecSET_WV.Instance.sAnMitarbeiter = "Max Beispiel"
                altatecSET_WV.Instance.sVonMitarbeiter = "Max Beispiel"

                altatecSET_WV.Instance.sBemerkung = "FirmaALTATEC: " & sAns1

                altatecSET_WV.Instance.sALTATECNummer = "163"
                altatecSET_WV.Instance.sASPNummer = "0"

                altatecSET_WV.Instance.sASP = ""
                altatecSET_WV.Instance.bAuftragJN = False
                altatecSET_WV.Instance.sKundenName = "Beispiel Software AG"
                altatecSET_WV.Instance.sUhrzeit = "10:00:00"
                altatecSET_WV.Instance.sBetreff = "Fehler beim Anlegen einer DEMO-DB"

                sZeile = "1400"
                altatecSET_WV.Instance.RunSaveWV()
                sZeile = "1410"
            End If

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 10!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try

            sZeile = "1420"

            ' The client row gets the display name in both its Mandanten and FB1 columns.
            Dim sQuery As String = "UPDATE mandanten SET " &
                     "Mandanten='" & DemoSqlText(sMandant_Name) & "', " &
                     "FB1='" & DemoSqlText(sMandant_Name) & "', " &
                     "FB2='', " &
                     "Strasse='" & DemoSqlText(sStrasse) & "', " &
                     "PLZ='" & DemoSqlText(sPLZ) & "', " &
                     "Ort='" & DemoSqlText(sOrt) & "', " &
                     "Telefon='" & DemoSqlText(sTelefon) & "', " &
                     "Telefax='01234567890', " &
                     "EMail='" & DemoSqlText(sEMail) & "', " &
                     "Homepage='" & "http://www.beispiel-software.example" & "' " &
                     "WHERE Nummer = 1"

            sZeile = "1430"
            sAns1 = altatecClass.SQLExecute(sQuery, sConnectionstring, False).Trim

            sZeile = "1440"
            If Not sAns1 = "" Then

                sZeile = "1450"

                altatecSET_WV.Instance.sAnMitarbeiter = "Max Beispiel"
                altatecSET_WV.Instance.sVonMitarbeiter = "Max Beispiel"

                altatecSET_WV.Instance.sBemerkung = "Mandanten: " & sAns1

                altatecSET_WV.Instance.sALTATECNummer = "163"
                altatecSET_WV.Instance.sASPNummer = "0"

                altatecSET_WV.Instance.sASP = ""
                altatecSET_WV.Instance.bAuftragJN = False
                altatecSET_WV.Instance.sKundenName = "Beispiel Software AG"
                altatecSET_WV.Instance.sUhrzeit = "10:00:00"
                altatecSET_WV.Instance.sBetreff = "Fehler beim Anlegen einer DEMO-DB"

                sZeile = "1460"
                altatecSET_WV.Instance.RunSaveWV()
                sZeile = "1470"
            End If


        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 11!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try

            sZeile = "1480"

            ' Row Nummer 1 of s_user becomes the prospect's account, named from sAnwender. Its
            ' Passwort column is filled from altatecClass.Verschlüsseln rather than the plain
            ' value.
            Dim sQuery As String = "UPDATE s_user SET " &
                     "Username='" & DemoSqlText(sAnwender) & "', " &
                     "Passwort='" & altatecClass.Verschlüsseln("<DEMO_PASSWORD>", 1) & "', " &
                     "Telefon='" & DemoSqlText(sTelefon) & "', " &
                     "Telefax=' ', " &
                     "Mobil='', " &
                     "UserEMail='" & DemoSqlText(sEMail) & "' " &
                     "WHERE Nummer = 1"

            sZeile = "1490"
            sAns1 = altatecClass.SQLExecute(sQuery, sConnectionstring, False).Trim

            sZeile = "1500"
            If Not sAns1 = "" Then

                sZeile = "1510"

                altatecSET_WV.Instance.sAnMitarbeiter = "Max Beispiel"
                altatecSET_WV.Instance.sVonMitarbeiter = "Max Beispiel"

                altatecSET_WV.Instance.sBemerkung = "S_User: " & sAns1

                altatecSET_WV.Instance.sALTATECNummer = "163"
                altatecSET_WV.Instance.sASPNummer = "0"

                altatecSET_WV.Instance.sASP = ""
                altatecSET_WV.Instance.bAuftragJN = False
                altatecSET_WV.Instance.sKundenName = "Beispiel Software AG"
                altatecSET_WV.Instance.sUhrzeit = "10:00:00"
                altatecSET_WV.Instance.sBetreff = "Fehler beim Anlegen einer DEMO-DB"

                sZeile = "1520"
                altatecSET_WV.Instance.RunSaveWV()
                sZeile = "1530"
            End If

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 12!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        Try

            sZeile = "1540"

            ' Every user row with Nummer above 1 gets AnwenderInaktiv=-1, while row 1, set up just
            ' above, is left as it is.
            Dim sQuery As String = "UPDATE s_user SET " &
                     "AnwenderInaktiv=-1 " &
                     "WHERE Nummer > 1"

            sZeile = "1550"
            sAns1 = altatecClass.SQLExecute(sQuery, sConnectionstring, False).Trim

            sZeile = "1560"
            If Not sAns1 = "" Then
                sZeile = "1570"

                altatecSET_WV.Instance.sAnMitarbeiter = "Max Beispiel"
                altatecSET_WV.Instance.sVonMitarbeiter = "Max Beispiel"

                altatecSET_WV.Instance.sBemerkung = "Benutzer: " & sAns1

                altatecSET_WV.Instance.sALTATECNummer = "163"
                altatecSET_WV.Instance.sASPNummer = "0"

                altatecSET_WV.Instance.sASP = ""
                altatecSET_WV.Instance.bAuftragJN = False
                altatecSET_WV.Instance.sKundenName = "Beispiel Software AG"
                altatecSET_WV.Instance.sUhrzeit = "10:00:00"
                altatecSET_WV.Instance.sBetreff = "Fehler beim Anlegen einer DEMO-DB"

                sZeile = "1580"
                altatecSET_WV.Instance.RunSaveWV()
                sZeile = "1590"
            End If

        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 13!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try


        Try
            sZeile = "1600"
            ' Records in the dump that belong to the fixed sample user name are reassigned to the
            ' new user name. All nine updates share one Try, so an exception skips the remaining
            ' ones, and their return values are not checked.
            altatecClass.SQLExecute("UPDATE korrespondenz SET Anwender='" & DemoSqlText(sAnwender) & "' WHERE Anwender='Willy Testermann';", sConnectionstring, False)
            sZeile = "1610"
            altatecClass.SQLExecute("UPDATE g_notizen SET Anwender='" & DemoSqlText(sAnwender) & "' WHERE Anwender='Willy Testermann';", sConnectionstring, False)
            sZeile = "1620"
            altatecClass.SQLExecute("UPDATE besuchsbericht SET Anwender='" & DemoSqlText(sAnwender) & "' WHERE Anwender='Willy Testermann';", sConnectionstring, False)
            sZeile = "1630"
            altatecClass.SQLExecute("UPDATE telefoneinheiten SET User='" & DemoSqlText(sAnwender) & "' WHERE User='Willy Testermann';", sConnectionstring, False)
            sZeile = "1640"
            altatecClass.SQLExecute("UPDATE terminplaner SET Anwender='" & DemoSqlText(sAnwender) & "' WHERE Anwender='Willy Testermann';", sConnectionstring, False)
            sZeile = "1650"
            altatecClass.SQLExecute("UPDATE wiedervorlage SET von_mitarbeiter='" & DemoSqlText(sAnwender) & "' WHERE von_mitarbeiter='Willy Testermann';", sConnectionstring, False)
            sZeile = "1660"
            altatecClass.SQLExecute("UPDATE wiedervorlage SET an_mitarbeiter='" & DemoSqlText(sAnwender) & "' WHERE an_mitarbeiter='Willy Testermann';", sConnectionstring, False)
            sZeile = "1670"
            altatecClass.SQLExecute("UPDATE gruppen SET TEMP='" & DemoSqlText(sAnwender) & "' WHERE Gruppe='POP3' AND TEMP='Willy Testermann';", sConnectionstring, False)
            sZeile = "1680"
            altatecClass.SQLExecute("UPDATE s_menue SET `User`='" & DemoSqlText(sAnwender) & "' WHERE User='Willy Testermann';", sConnectionstring, False)
            sZeile = "1690"
        Catch ex As Exception
            altatecClass.altatecWriteLine("DemoUserAnlegen | 14!" & vbNewLine & "Zeile: " & sZeile & vbNewLine & altatecClass.getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try

        ' The address number is returned even when database steps failed. Those failures show only
        ' in the log or in follow-up records.
        Return sALTATECNummer

    End Function

    ''' <summary>
    ''' Nothing becomes "". MySqlHelper.EscapeString then backslash-escapes quotes and backslashes
    ''' so the value fits inside the single-quoted SQL literals; for example O'Neil becomes O\'Neil.
    ''' </summary>
    Private Shared Function DemoSqlText(sWert As String) As String
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(sWert, ""))
    End Function

End Class
