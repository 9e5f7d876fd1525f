Imports altatec
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient

Public Class WiedervorlagenTests

    Private Const Key As String = "Software\VB and VBA Program Settings\Lantelix EDV - Dienstleistungen\ALTATEC\\"
    Private Const Zweite As String = "altatec_t18"

    Private Shared Sub Sql(ByVal datenbank As String, ByVal text As String, ParamArray werte() As Object)
        Using conn As New MySqlConnection("Server=127.0.0.1;Port=3306;Uid=altatec;Pwd=;Database=" & datenbank)
            Using cmd As New MySqlCommand(text, conn)
                For i As Integer = 0 To werte.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, werte(i))
                Next
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FaelligeWiedervorlagenKommenAusAllenDatenbanken()
        ' The cluster's master database is named by the registry key Cluster: this machine's database.
        Using cluster As RegistryKey = Registry.CurrentUser.CreateSubKey(Key & "Cluster")
            If cluster.GetValue("db_host") Is Nothing Then
                cluster.SetValue("db_host", "127.0.0.1")
                cluster.SetValue("db_name", "ALTATEC")
                cluster.SetValue("db_user", "altatec")
                cluster.SetValue("db_pass", "")
                cluster.SetValue("db_port", "3306")
            End If
        End Using
        Sql("ALTATEC", "CREATE DATABASE IF NOT EXISTS " & Zweite)
        Sql(Zweite, "CREATE TABLE IF NOT EXISTS wiedervorlage LIKE ALTATEC.wiedervorlage")

        Dim tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim benutzer As String = "t18u" & tag
        Try
            For Each db As String In {"ALTATEC", Zweite}
                Sql("ALTATEC", "INSERT INTO datenbanken (db_dsnname, db_host, db_name, db_user, db_pass, db_port) VALUES (@p0, '127.0.0.1', @p1, 'altatec', '', '3306')", "t18" & tag & db, db)
            Next
            Sql("ALTATEC", "INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'erste', 0, @p1)", benutzer, Date.Now.AddDays(-1))
            Sql(Zweite, "INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'zweite', 0, @p1)", benutzer, Date.Now.AddHours(-2))
            Sql(Zweite, "INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'morgen', 0, @p1)", benutzer, Date.Now.AddDays(1))
            Sql(Zweite, "INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'erledigt', -1, @p1)", benutzer, Date.Now.AddDays(-1))

            Dim vm As New DatenbankübergreifendeWiedervorlagen.WiedervorlagenViewModel(benutzer)

            Assert.Equal({"erste", "zweite"}, vm.Wiedervorlagen.Select(Function(w) w.text).OrderBy(Function(t) t).ToArray())
        Finally
            Sql("ALTATEC", "DELETE FROM datenbanken WHERE db_dsnname LIKE @p0", "t18" & tag & "%")
            Sql("ALTATEC", "DELETE FROM wiedervorlage WHERE an_mitarbeiter = @p0", benutzer)
            Sql(Zweite, "DELETE FROM wiedervorlage WHERE an_mitarbeiter = @p0", benutzer)
        End Try
    End Sub

    <Fact>
    Public Sub BenutzerlisteLiestDieBenutzerzeilen()
        ' The user list of MainWindowViewModel: 035's Gets_user reads each row by column position.
        Dim benutzer As String = "t18l" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            Sql("ALTATEC", "INSERT INTO s_user (Username, UserEMail, AnwenderInaktiv, Recht30, Sort, Soll, Hash) VALUES (@p0, 'l@example.org', 0, -1, 0, 7.5, 'h')", benutzer)

            Dim gelesen = New altatec.Datenbank.Tabellen.s_user().Gets_user("*", "AnwenderInaktiv=0 And (Recht30=-1 or Recht30=1) Order By Sort, Username;", Nothing).Single(Function(u) u.Username = benutzer)

            Assert.Equal({"l@example.org", "7.5", "h"}, {gelesen.UserEMail, gelesen.Soll.ToString(Globalization.CultureInfo.InvariantCulture), gelesen.Hash})
        Finally
            Sql("ALTATEC", "DELETE FROM s_user WHERE Username = @p0", benutzer)
        End Try
    End Sub

End Class
