Imports altatec.comcenter.NET
Imports brinoFen
Imports MySql.Data.MySqlClient

''' <summary>
''' The e-mail log of one mail: the rows of s_mail_log written for its korrespondenz number
''' (altatecClass.WriteLineToDBLog / altatecWriteLine with KorrNummer), oldest first.
''' </summary>
Partial Public Class frmEmailLog

  Public Sub New(ByVal email As EmailItem)
    InitializeComponent()
    Try
      Title = "E-Mail-Log: " & email.Betreff
      dgLog.ItemsSource = GibLog(email.Nummer).DefaultView
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "frmEmailLog/New", "")
    End Try
  End Sub

  Public Shared Function GibLog(ByVal korrNummer As Long) As DataTable
    Dim dt As New DataTable
    Using con As New MySqlConnection(altatecClass.getDBConn())
      Using da As New MySqlDataAdapter("SELECT Uhrzeit, Betreff, Messages, `User`, Computer, App, Modul FROM s_mail_log WHERE KorrNummer=@korr ORDER BY Uhrzeit, Nummer;", con)
        da.SelectCommand.Parameters.AddWithValue("@korr", korrNummer)
        da.Fill(dt)
      End Using
    End Using
    Return dt
  End Function

End Class
