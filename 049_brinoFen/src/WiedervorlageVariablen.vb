' Keeps the fields of one follow-up entry in shared variables so that other code can read them
' without passing an instance. LoadDaten fills them from the MySQL table Wiedervorlage by Nummer.
' It first records the mode "Update" and the requested ID, and it does this even if the query
' later fails or finds no row. When no row is found, or an error occurs, the other fields keep
' whatever values they held before, because nothing resets them first.
Imports System.Windows

Public Class WiedervorlageVariablen
    Public Shared Insert_Update As String = ""
    Public Shared IDNummer As String = ""

    Public Shared sBetreff As String = ""
    Public Shared sErinnernAm As String = ""
    Public Shared sErinnernUm As String = ""
    Public Shared sFaelligAm As String = ""
    Public Shared sBemerkung As String = ""
    Public Shared sALTATECNummer As String = ""
    Public Shared sASPNummer As String = ""
    Public Shared sASPName As String = ""
    Public Shared sFirmenbezeichnung As String = ""
    Public Shared sProjektbeschreibung As String = ""
    Public Shared sProjektNr As String = ""
    ''' <summary>
    ''' The default priority is 2, which is also the value used when the stored priority is not
    ''' numeric.
    ''' </summary>
    Public Shared sPrio As Int32 = 2
    Public Shared sVonMA As String = ""
    Public Shared sAnMA As String = ""

    ''' <summary>
    ''' Only the first matching row is read. A database error is shown in a message box by the inner
    ''' handler, and the outer handler discards anything else silently.
    ''' </summary>
    Public Shared Sub LoadDaten(ByVal WVID As String)
        Try
            Dim SQLSTR As String = ""
            SQLSTR = "SELECT * FROM Wiedervorlage WHERE Nummer=@Nummer;"
            Insert_Update = "Update"
            ' Set before the database is touched, so these two values change even when loading
            ' fails.
            IDNummer = WVID
            Try
                Using MyProvider As New MySql.Data.MySqlClient.MySqlConnection
                MyProvider.ConnectionString = DB_ConnString
                MyProvider.Open()
                Using MyCommand = New MySql.Data.MySqlClient.MySqlCommand(SQLSTR, MyProvider)
                    ' A timeout of 0 means the command waits without limit.
                    MyCommand.CommandTimeout = 0
                    MyCommand.Parameters.AddWithValue("@Nummer", WVID)
                    Using MyReader = MyCommand.ExecuteReader()
                        ' When the query returns no rows, Read returns False and HasRows is False,
                        ' so the not-found message is shown.
                        MyReader.Read()
                        If MyReader.HasRows Then
                            sBetreff = NullConverter(MyReader, "text").Trim
                            Dim ErinnernAmUm As String = NullConverter(MyReader, "errinnern_am").Trim
                            ' Characters 0 to 9 are the date and from 11 on the time, at most 5
                            ' characters. Under 10 characters, both fields are cleared.
                            If ErinnernAmUm.Length > 10 Then
                                sErinnernAm = ErinnernAmUm.Substring(0, 10)
                                ' The character at index 10, the separator, is skipped. A
                                ' 19-character value takes characters 11 to 15 (Min(5, 8) = 5). An
                                ' 11-character value gives an empty time, because Min(5, 0) = 0.
                                sErinnernUm = ErinnernAmUm.Substring(11, Math.Min(5, ErinnernAmUm.Length - 11))
                            ElseIf ErinnernAmUm.Length = 10 Then
                                sErinnernAm = ErinnernAmUm
                                ' A value that is only a date gets a time of 12:00.
                                sErinnernUm = "12:00"
                            Else
                                sErinnernAm = ""
                                sErinnernUm = ""
                            End If
                            sFaelligAm = NullConverter(MyReader, "FaelligBis").Trim
                            sBemerkung = NullConverter(MyReader, "TextM").Trim
                            sALTATECNummer = NullConverter(MyReader, "AltatecNummer").Trim
                            sASPNummer = NullConverter(MyReader, "ASPNummer").Trim
                            sASPName = NullConverter(MyReader, "asp").Trim
                            sFirmenbezeichnung = NullConverter(MyReader, "Kunden_Name_1").Trim
                            ' Always cleared, because no column is read for it.
                            sProjektbeschreibung = ""
                            sProjektNr = NullConverter(MyReader, "Projektnummer").Trim
                            ' Converted implicitly to Int32. Text that is not a number gives the
                            ' default of 2.
                            Dim Prio As String = NullConverter(MyReader, "Ue50").Trim
                            If IsNumeric(Prio) Then sPrio = Prio Else sPrio = 2
                            sVonMA = NullConverter(MyReader, "von_mitarbeiter").Trim
                            sAnMA = NullConverter(MyReader, "an_mitarbeiter").Trim
                        Else
                            MsgBox2("Konnte Wiedervorlage nicht finden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        End If
                    End Using
                End Using
                End Using
            Catch ex As Exception
                MsgBox2(ex.Message, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error, MessageBoxOptions.None)
            End Try
        Catch ex As Exception
        End Try
    End Sub

End Class
