Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Controls
Imports MySql.Data.MySqlClient
Imports brinoFen
Imports Projekt_Berechtigungsmodul

''' <summary>
''' "Speichern" in the window that assigns users to a group (UserGruppenZuordnenFenster.cmdSpeichern_Click): the rights of the
''' group in s_gruppen_berechtigungen are copied onto each chosen user in s_user and s_userzusatz. The test
''' starts behind the password mask. The window is not built (Mono has no WPF): its controls are set as the
''' user leaves them; the confirmation takes its default answer (Yes).
''' </summary>
Public Class GruppenrechteTests

    Private Const Alle As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ' As the program starts: nothing calls InitAltatec, the connection comes from the user's settings (db/settings.sh).
    Shared Sub New()
        altatecClass.gConsoleJN = True
    End Sub

    Private Shared Sub Feld(ByVal w As Object, ByVal name As String, ByVal wert As Object)
        GetType(UserGruppenZuordnenFenster).GetField("_" & name, Alle).SetValue(w, wert)
    End Sub

    <Fact>
    Public Sub Rechte_der_Gruppe_gehen_auf_die_gewaehlten_Benutzer()
        Dim tag As String = "t010" & New Random().Next(100000, 999999)
        Dim benutzer = {tag & "a", tag & "b", tag & "c"}
        Try
            Sql("INSERT INTO s_gruppen_berechtigungen (Gruppenname, Mandanten, SicherheitsStufe, SSicherheitsstufe, BestellungenFreigebenJN, FaxEingangJN, cp30JN, AuftragEditJN, Recht1, Recht30, Recht41) " &
                "VALUES (@p0, 'M1;M2', 4, '3', -1, -1, -1, -1, -1, -1, 0)", tag)
            For Each b In benutzer
                Sql("INSERT INTO s_user (Username, SicherheitsStufe, FaxEingangJN, AuftragEditJN, Recht1, Recht30, Recht41) VALUES (@p0, 1, 0, 0, 0, 0, -1)", b)
                Sql("INSERT INTO s_userzusatz (Nummer, BestellungenFreigebenJN, Mandanten) SELECT Nummer, 0, 'alt' FROM s_user WHERE Username = @p0", b)
            Next

            Dim w = CType(FormatterServices.GetUninitializedObject(GetType(UserGruppenZuordnenFenster)), UserGruppenZuordnenFenster)
            Dim liste As New ListBox
            liste.SelectedItems.Add(New UserEintrag(benutzer(0)))
            liste.SelectedItems.Add(New UserEintrag(benutzer(1)))
            Feld(w, "lbUser", liste)
            Feld(w, "txtGruppenAnz", New TextBox With {.Text = tag})
            Feld(w, "cmdFertig", New Button With {.IsEnabled = False})
            GetType(UserGruppenZuordnenFenster).GetMethod("cmdSpeichern_Click", Alle).Invoke(w, {Nothing, Nothing})

            Const Spalten As String = "u.SicherheitsStufe, u.SSicherheitsstufe, u.FaxEingangJN, u.cp30JN, u.AuftragEditJN, u.Recht1, u.Recht30, u.Recht41, z.BestellungenFreigebenJN, z.Mandanten"
            For Each b In benutzer.Take(2)
                Assert.Equal({"4", "3", "-1", "-1", "-1", "-1", "-1", "0", "-1", "M1;M2"}, Zeile(Spalten, b))
            Next
            ' The user not chosen keeps his rights.
            Assert.Equal({"1", "", "0", "", "0", "0", "0", "-1", "0", "alt"}, Zeile(Spalten, benutzer(2)))
            Assert.True(CType(GetType(UserGruppenZuordnenFenster).GetField("_cmdFertig", Alle).GetValue(w), Button).IsEnabled)
        Finally
            Sql("DELETE z FROM s_userzusatz z JOIN s_user u ON u.Nummer = z.Nummer WHERE u.Username LIKE @p0", tag & "_")
            Sql("DELETE FROM s_user WHERE Username LIKE @p0", tag & "_")
            Sql("DELETE FROM s_gruppen_berechtigungen WHERE Gruppenname = @p0", tag)
        End Try
    End Sub

    Private Shared Function Zeile(ByVal spalten As String, ByVal benutzer As String) As String()
        Dim dt = Tabelle("SELECT " & spalten & " FROM s_user u JOIN s_userzusatz z ON u.Nummer = z.Nummer WHERE u.Username = @p0", benutzer)
        Return dt.Rows.Cast(Of DataRow).Single().ItemArray.Select(Function(x) If(IsDBNull(x), "", x.ToString())).ToArray()
    End Function

End Class
