' Copies one employee record from an HR recordset into the MySQL user table s_user, and makes sure
' a matching row exists in s_userzusatz. The HR row is looked up in s_user by its social security
' number. If there is no match, a new row gets a fresh number from getZählerID and fixed default
' rights. The method then overwrites personal, address and employment fields. Two further
' functions map an external prospect number to an ALTATECNummer from the adressen table. Option
' Compare Text makes the = and InStr string comparisons below case-insensitive.
Option Compare Text
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Data
Imports System.Data
Imports System.Windows
Imports System

Imports Newtonsoft.Json


Imports ADODB
Imports MySql.Data.MySqlClient


Partial Public Class FENVAVEL
#Region "Code für HVPLUS HR PROHUMANO by FENVAVEL"


#Region "Konvertierung: HR  -  altatec"
    ''' <summary>
    ''' The connection and recordset are declared outside the Try so that the Catch block can still
    ''' reach them and hand them to CloseQuietly.
    ''' </summary>
    Public Shared Sub FENVAVEL_PersonalAddS_User(ByVal FENVAVEL_Personal As ADODB.Recordset)

        Dim rsMySQL As New ADODB.Recordset

        Dim cnMySQL As New ADODB.Connection

        Try

            'Variablen
            Dim sSQL As String = ""

            Dim cPLZ As String = ""
            Dim cOrt As String = ""
            Dim cSVNr As String = ""
            Dim cName As String = ""
            Dim cVorname As String = ""
            Dim cNachname As String = ""
            Dim cPersonalNummer As String = ""

            'SV - Nr
            cSVNr = altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PENR").Value)

            ' The SVNr is matched in a MySQL string literal, so backslashes and single quotes are
            ' escaped before being inserted. The hyphenated column P_E-Mail is backtick-quoted and
            ' aliased to P_EMail, which is the name FieldUpdate uses later.
            cnMySQL.Open(mySQL_ConnString)
            sSQL = "SELECT Nummer, Sozialversicherungsnummer, Username, StandardSprache, Telefon, Telefax, UserEMail, P_Strasse, "
            sSQL = sSQL & "P_Land, P_PLZ, P_Ort, P_Telefon, P_Mobil, " & "`" & "P_E-Mail" & "`" & " AS P_EMail, Geburtstag, AnwenderInaktiv, Aussendienst, "
            sSQL = sSQL & "SicherheitsStufe, SSicherheitsstufe, Anrede, GehaltArt, Eintrittdatum, Austrittdatum, GebText, "
            sSQL = sSQL & "Recht30, Recht16, Recht2, Recht7, Recht11, Sort, Staatsangehoerigkeit "
            sSQL = sSQL & "FROM s_user WHERE Sozialversicherungsnummer='" & cSVNr.Replace("\", "\\").Replace("'", "''") & "';"
            ' A client-side cursor is used because ADO reports a reliable RecordCount with it, and
            ' the branch below depends on that count.
            rsMySQL.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsMySQL.Open(sSQL, cnMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' No row for this SVNr means a new user: it gets a new number and default rights, sort
            ' value, security levels and language. An existing row keeps its number and these
            ' settings.
            If rsMySQL.RecordCount = 0 Then
                rsMySQL.AddNew()
                'Neue Personalnummer
                cPersonalNummer = getZählerID("s_user")
                rsMySQL.Fields("Nummer").Value = cPersonalNummer

                FieldUpdate(rsMySQL, "Recht16", "-1")
                FieldUpdate(rsMySQL, "Recht30", "-1")
                FieldUpdate(rsMySQL, "Recht2", "0")
                FieldUpdate(rsMySQL, "Recht7", "0")
                FieldUpdate(rsMySQL, "Recht11", "-1")
                'Defaultwerte sicherheitsstufe
                FieldUpdate(rsMySQL, "Sort", "999")
                FieldUpdate(rsMySQL, "SicherheitsStufe", "7")
                FieldUpdate(rsMySQL, "SSicherheitsstufe", "2")
                FieldUpdate(rsMySQL, "StandardSprache", "DE")
            Else
                cPersonalNummer = rsMySQL.Fields("Nummer").Value
            End If

            'I. Reiter Basis
            FieldUpdate(rsMySQL, "Sozialversicherungsnummer", cSVNr, False)
            'Vorname, Nachname und Benutzer

            cName = altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PENAME").Value)
            ' Splits "Last, First" at the first comma, e.g. "Doe, Jane": the comma is at 4, Left
            ' gives "Doe" and Right takes 9-4=5 chars, " Jane", trimmed to "Jane", so Username
            ' becomes "Jane Doe". Without a comma the whole name is the surname and Username is
            ' just that name.
            If InStr(cName, ",") <> 0 Then
                cNachname = Left(cName, InStr(cName, ",") - 1).Trim
                cVorname = Right(cName, cName.Length - InStr(cName, ",")).Trim
            Else
                cNachname = cName
                cVorname = ""
            End If

            FieldUpdate(rsMySQL, "Username", Trim(cVorname & " " & cNachname), False)

            'Firmendaten
            FieldUpdate(rsMySQL, "Telefon", "+49 (0) 12 34 / 567-0", True)
            FieldUpdate(rsMySQL, "Telefax", "+49 (0) 12 34 / 567-88", True)
            FieldUpdate(rsMySQL, "UserEMail", "info@firma.example", True)

            'Privatdaten
            'Zip und Ort
            cOrt = altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEORT").Value)
            ' PEORT is expected as "postcode city", e.g. "12345 Berlin": the space is at 6, so the
            ' postcode is taken from "12345 " and the city is the last 12-6=6 chars, "Berlin".
            ' Without a space the whole value is the city and the postcode stays empty.
            If InStr(cOrt, " ") <> 0 Then
                cPLZ = Left(cOrt, InStr(cOrt, " ")).Trim
                cPLZ = altatecClass.NurZahlen(cPLZ, False)
                cOrt = Right(cOrt, cOrt.Length - InStr(cOrt, " ")).Trim
            Else
                cPLZ = ""
                cOrt = cOrt
            End If

            FieldUpdate(rsMySQL, "P_Strasse", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PESTR").Value), False)
            FieldUpdate(rsMySQL, "P_Land", "DE", False)
            FieldUpdate(rsMySQL, "P_PLZ", cPLZ, False)
            FieldUpdate(rsMySQL, "P_Ort", cOrt, False)
            FieldUpdate(rsMySQL, "P_Telefon", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PETELP").Value), False)

            FieldUpdate(rsMySQL, "P_EMail", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEMAIL").Value), False)
            FieldUpdate(rsMySQL, "P_Mobil", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PETELM").Value), False)
            ' PEGEB feeds both Geburtstag and GebText.
            FieldUpdate(rsMySQL, "Geburtstag", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEGEB").Value), False)
            FieldUpdate(rsMySQL, "GebText", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEGEB").Value), False)

            FieldUpdate(rsMySQL, "Staatsangehoerigkeit", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEAUSWEIS").Value), False)

            'Geschlecht, KZ für Anrede
            If altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEANR").Value).ToUpper = "FRAU" Then
                FieldUpdate(rsMySQL, "Anrede", "Frau", True)
            Else
                FieldUpdate(rsMySQL, "Anrede", "Herr", True)
            End If

            ' PELOGE "L" or "G" (any case) selects Lohn or Gehalt. Any other value writes an empty
            ' GehaltArt, so a previous value is replaced.
            Select Case altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PELOGE").Value).ToUpper
                Case "L"
                    'Lohn
                    FieldUpdate(rsMySQL, "GehaltArt", "Lohn", False)
                Case "G"
                    'Gehalt
                    FieldUpdate(rsMySQL, "GehaltArt", "Gehalt", False)
                Case Else
                    'keine Angaben
                    FieldUpdate(rsMySQL, "GehaltArt", "", False)
            End Select

            FieldUpdate(rsMySQL, "Eintrittdatum", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEEIN").Value), False)
            FieldUpdate(rsMySQL, "Austrittdatum", altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEAUS").Value), False)

            'wenn Aktiv-Feld 0 oder leer, Anwender inaktiv setzen
            Dim cPEAKTIV As String = altatecClass.DBNullConverterString(FENVAVEL_Personal.Fields("PEAKTIV").Value)
            ' An inactive flag is only ever set here, never cleared. A user already marked
            ' inactive stays so even if PEAKTIV later holds another value.
            If cPEAKTIV = "0" OrElse cPEAKTIV = "" Then
                FieldUpdate(rsMySQL, "AnwenderInaktiv", "-1", False)
            End If

            ' Aussendienst is incremented on every call for this user: empty becomes 1, and a
            ' stored 3 becomes 4.
            If altatecClass.DBNullConverterString(rsMySQL.Fields("Aussendienst").Value) = "" Then
                rsMySQL.Fields("Aussendienst").Value = 1
            Else
                rsMySQL.Fields("Aussendienst").Value = CLng(rsMySQL.Fields("Aussendienst").Value) + 1
            End If

            ' The same recordset object is closed here so that it can be reopened for the
            ' s_userzusatz query on the still-open connection.
            rsMySQL.Update()
            rsMySQL.Close()


            'gleich anlegen, verschiedene Scripte beziehen sich darauf (TURBO-TNs ohne Tabellenkopf?)
            sSQL = "SELECT Nummer FROM s_userzusatz WHERE Nummer='" & cPersonalNummer & "';"
            rsMySQL.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsMySQL.Open(sSQL, cnMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' The companion row is keyed by the same Nummer and is inserted only when missing, so
            ' repeated imports do not duplicate it.
            If rsMySQL.RecordCount = 0 Then
                rsMySQL.AddNew()
                rsMySQL.Fields("Nummer").Value = cPersonalNummer
                rsMySQL.Update()
            End If

            rsMySQL.Close()

            cnMySQL.Close()

            Exit Sub
        Catch ex As Exception
            ' Errors are logged and the handles closed, but nothing is rethrown. The caller cannot
            ' tell whether the user was written.
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_PersonalAddAdresse", False, True, False, "", "", 0L)
            CloseQuietly(rsMySQL, cnMySQL)
            Exit Sub
        End Try
    End Sub
#End Region
#End Region


    ''' <summary>
    ''' Looks up the adressen row whose SonstigesText01 equals the given number. It returns that
    ''' row's ALTATECNummer and writes BasisNr into sBasisNr. With blank input, no match, a Nothing
    ''' table or an exception, it returns "" and leaves sBasisNr unchanged. If several rows match,
    ''' the first row returned is used.
    ''' </summary>
    Public Shared Function getALTATECNummerFromInteressentennummerNAV(ByVal NAVInteressentenNummer As String, ByRef sBasisNr As String) As String
        getALTATECNummerFromInteressentennummerNAV = ""
        Try
            If NAVInteressentenNummer.Trim <> "" Then
                Dim sSQL As String = "SELECT ALTATECNummer, BasisNr FROM adressen WHERE SonstigesText01='" & NAVInteressentenNummer.Replace("\", "\\").Replace("'", "''") & "';"
                Dim sErrorMessage As String = ""
                Using objTable As DataTable = getDataTable(sSQL, sErrorMessage)
                    If Not objTable Is Nothing Then
                        If objTable.Rows.Count <> 0 Then
                            getALTATECNummerFromInteressentennummerNAV = objTable(0)("ALTATECNummer").ToString
                            sBasisNr = objTable(0)("BasisNr").ToString
                        End If
                    End If
                End Using
            End If
        Catch ex As Exception
            WriteErrLog(ex, "getALTATECNummerFromInteressentennummerNAV", NAVInteressentenNummer)
        End Try
    End Function

    ''' <summary>
    ''' Returns the ALTATECNummer of the first adressen row whose Ue50 equals the given number, or
    ''' "" on no match or error.
    ''' </summary>
    Public Shared Function getALTATECNummerFromInteressentennummer(ByVal InteressentenNummer As String) As String
        getALTATECNummerFromInteressentennummer = ""
        Try
            ' The value is placed unquoted in the WHERE clause, so only input that IsNumeric
            ' accepts is queried. Anything else returns "" without touching the database.
            If IsNumeric(InteressentenNummer) Then
                Dim sSQL As String = "SELECT ALTATECNummer FROM adressen WHERE Ue50=" & InteressentenNummer & ";"
                Dim sErrorMessage As String = ""
                Using objTable As DataTable = getDataTable(sSQL, sErrorMessage)
                    If Not objTable Is Nothing Then
                        If objTable.Rows.Count <> 0 Then
                            getALTATECNummerFromInteressentennummer = objTable(0)("ALTATECNummer").ToString
                        End If
                    End If
                End Using
            End If
        Catch ex As Exception
            WriteErrLog(ex, "getALTATECNummerFromInteressentennummer", InteressentenNummer)
        End Try
    End Function

End Class
