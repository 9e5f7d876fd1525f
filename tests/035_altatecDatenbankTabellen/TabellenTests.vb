Imports altatec.Datenbank.Tabellen

Public Class TabellenTests

    ' The key as altatec.Settings.Config.FromRegistry names it (Mono keeps values per key name as written).
    Private Const Key As String = "Software\VB and VBA Program Settings\Lantelix EDV - Dienstleistungen\ALTATEC\\"

    ''' <summary>
    ''' As a program starts: altatecClient.Init on this machine's settings (db/settings.sh), the report folder
    ''' added when missing.
    ''' </summary>
    Public Sub New()
        If altatec.Settings.Config.FromRegistry("Pfad_Report") Is Nothing Then
            Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Key, True)
                k.SetValue("Pfad_Report", altatec.Settings.Config.FromRegistry("Pfad_Programm"))
            End Using
        End If
        altatec.altatecClient.Init()
    End Sub

    ''' <summary>
    ''' A table class on 052's data layer: a new row gets its number from the counter, is found again by its
    ''' Get, changed and saved back, and is gone after Delete.
    ''' </summary>
    <Fact>
    Public Sub RowIsWrittenReadChangedAndSavedBack()
        Dim stadt As String = "T7-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim neu As New s_plz With {.Nummer = -1, .NeuePLZ = "12345", .Stadt = stadt, .Stadtteil = "O'Neill", .Land = "D"}
        Assert.True(neu.Update(True, Nothing))
        Assert.True(neu.Nummer > 0)
        Try
            Dim gelesen = New s_plz().Gets_plz("*", "Stadt = '" & stadt & "'", Nothing).Single()
            Assert.Equal(neu.Nummer, gelesen.Nummer)
            Assert.Equal("O'Neill", gelesen.Stadtteil)

            gelesen.Stadtteil = "Mitte"
            Assert.True(gelesen.Update(True, Nothing))

            Dim wieder = New s_plz().Gets_plz("*", "Nummer = " & neu.Nummer, Nothing).Single()
            Assert.Equal("Mitte", wieder.Stadtteil)
            Assert.Equal(stadt, wieder.Stadt)
        Finally
            neu.Delete(Nothing)
        End Try
        Assert.Empty(New s_plz().Gets_plz("*", "Stadt = '" & stadt & "'", Nothing))
    End Sub

    ''' <summary>
    ''' An info entry saved again with Update(True) is updated, not inserted a second time; its date goes
    ''' into the SQL in the database's format under a German culture too, and a field list of one column
    ''' (not the table's first) reads that column.
    ''' </summary>
    <Fact>
    Public Sub InfoEntrySavedAgainUnderGermanCultureAndReadByOneColumn()
        Dim nummer As Long = 700000000 + New Random().Next(1000000)
        Dim datum As New Date(2024, 3, 5, 14, 30, 0)
        Dim eintrag As New infodb(nummer, "T7", "erst", "", datum, "", "", "", Date.Now)
        Dim kultur = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.True(eintrag.Update(True, Nothing))
            eintrag.Kurzbeschreibung = "zweit"
            Assert.True(eintrag.Update(True, Nothing))
            Threading.Thread.CurrentThread.CurrentCulture = kultur

            Dim gelesen = New infodb().Getinfodb("Kurzbeschreibung", "Nummer = " & nummer, Nothing).Single()
            Assert.Equal("zweit", gelesen.Kurzbeschreibung)
            Assert.Equal(datum, New infodb().Getinfodb("*", "Nummer = " & nummer, Nothing).Single().Datum)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultur
            eintrag.Delete(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A field list that names the contact's address number by its column name and a later column reads both:
    ''' each asked field tests its own column for NULL, not the column at its place in the whole table.
    ''' </summary>
    <Fact>
    Public Sub ContactReadByFieldListOfAddressNumberAndLastName()
        Dim zähler As Long = 700000000 + New Random().Next(1000000)
        altatec.Database.MySql.ExecuteNonQuery("INSERT INTO ansprechpartner(`Zähler`, ALTATECNummer, AnsprechpartnerNachname) VALUES (" & zähler & ", 4711, 'Meier');")
        Try
            Dim gelesen = New ansprechpartner().Getansprechpartner("ALTATECNummer, AnsprechpartnerNachname", "`Zähler` = " & zähler, Nothing).Single()
            Assert.Equal(4711L, gelesen.ALTATECNummer)
            Assert.Equal("Meier", gelesen.AnsprechpartnerNachname)
        Finally
            altatec.Database.MySql.ExecuteNonQuery("DELETE FROM ansprechpartner WHERE `Zähler` = " & zähler & ";")
        End Try
    End Sub

End Class
