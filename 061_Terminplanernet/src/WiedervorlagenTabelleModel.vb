Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' A follow-up (table wiedervorlage) as a row of the main window's follow-up list.
''' </summary>
Public Class WiedervorlagenEintrag
    Public Property Nummer As Long
    Public Property ALTATECNummer As Long
    Public Property WVDatum As Date
    Public Property Firmenbezeichnung As String
    Public Property WV As String
End Class

''' <summary>
''' The open follow-ups of a user in a span of days, for the list TblWiedervorlagen.
''' </summary>
Public Class WiedervorlagenTabelleModel

    Public Property vorlagenListe As New ObservableCollection(Of WiedervorlagenEintrag)

    ''' <summary>
    ''' Reads the open follow-ups addressed to the user whose reminder date lies on the days from von to bis.
    ''' Another user's follow-ups are read only when andereAnzeigen is set; otherwise the list stays empty.
    ''' </summary>
    Public Function WiederVorlagenAuslesen(ByVal user As String, ByVal von As Date, ByVal bis As Date, ByVal andereAnzeigen As Boolean) As ObservableCollection(Of WiedervorlagenEintrag)
        vorlagenListe = New ObservableCollection(Of WiedervorlagenEintrag)
        If String.IsNullOrEmpty(user) Then Return vorlagenListe
        If Not andereAnzeigen AndAlso Not user.Equals(altatecClass.Username, StringComparison.OrdinalIgnoreCase) Then Return vorlagenListe

        Try
            Using con As New MySqlConnection(altatecClass.DB_ConnString)
                con.Open()
                Using cmd As New MySqlCommand("SELECT Nummer, ALTATECNummer, errinnern_am, Kunden_Name_1, `text` FROM wiedervorlage " &
                                              "WHERE an_mitarbeiter = @user AND erledigt = 0 AND errinnern_am >= @von AND errinnern_am < @bis ORDER BY errinnern_am", con)
                    cmd.Parameters.AddWithValue("@user", user)
                    cmd.Parameters.AddWithValue("@von", von.Date)
                    cmd.Parameters.AddWithValue("@bis", bis.Date.AddDays(1))
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            vorlagenListe.Add(New WiedervorlagenEintrag With {
                                .Nummer = CLng(rd("Nummer")),
                                .ALTATECNummer = If(IsDBNull(rd("ALTATECNummer")), 0, CLng(rd("ALTATECNummer"))),
                                .WVDatum = CDate(rd("errinnern_am")),
                                .Firmenbezeichnung = If(IsDBNull(rd("Kunden_Name_1")), "", CStr(rd("Kunden_Name_1"))),
                                .WV = If(IsDBNull(rd("text")), "", CStr(rd("text")))})
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "WiedervorlagenTabelleModel/WiederVorlagenAuslesen", "")
        End Try
        Return vorlagenListe
    End Function

End Class
