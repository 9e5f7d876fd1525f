Imports brinoFen.Entities

''' <summary>
''' Entities written through EntityBase.ToDatabase (InsertCommand, DatabaseCommandArgs.FormattedData), read back
''' from MariaDB.
''' </summary>
<Collection("brinoFen")>
Public Class EntityStorageTests

    ''' <summary>
    ''' A text longer than its VARCHAR(255) column is cut to 255 characters, also when an apostrophe sits at the cut.
    ''' </summary>
    <Fact>
    Public Sub LongTextWithApostropheIsCutToTheColumnLength()
        TestDatabase.Konfig()
        Dim gruppe = "T049" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim text = New String("a"c, 250) & "Bob's Notiz zum Termin am Montag"
        Try
            Dim eintrag As New Gruppen With {.Gruppe = gruppe, .Gruppenname = text}
            Assert.True(eintrag.ToDatabase())

            Assert.Equal(text.Substring(0, 255), CStr(ErsterWert("SELECT Gruppenname FROM gruppen WHERE Gruppe = @p0", gruppe)))
        Finally
            Sql("DELETE FROM gruppen WHERE Gruppe = @p0", gruppe)
        End Try
    End Sub

    ''' <summary>
    ''' A Boolean property on an INT column is stored as 1.
    ''' </summary>
    <Fact>
    Public Sub BooleanFlagIsStoredAsOne()
        TestDatabase.Konfig()
        Dim datei = "t049-" & Guid.NewGuid().ToString("N") & ".pdf"
        Try
            Dim eintrag As New Infodbdatei With {.InfoDBNummer = 4711, .Datei = datei, .IstImSCANNVerzeichnis = True}
            Assert.True(eintrag.ToDatabase())

            Assert.Equal(1L, CLng(ErsterWert("SELECT IstImSCANNVerzeichnis FROM infodbdatei WHERE Datei = @p0", datei)))
        Finally
            Sql("DELETE FROM infodbdatei WHERE Datei = @p0", datei)
        End Try
    End Sub

    ''' <summary>
    ''' The remote desktop file of a connection has RDP warn when the server can't be authenticated (level 2).
    ''' </summary>
    <Fact>
    Public Sub RemoteDesktopFileAsksForServerAuthentication()
        TestDatabase.Konfig()
        IO.Directory.CreateDirectory(IO.Path.Combine(altatecClass.gWAVPfad, "FEDI"))
        Dim fw As New Fernwartung With {.ID = 4711, .IPAdresse = "server.altatec.test"}
        fw.CreateRemoteDesktopFile()

        Dim text = IO.File.ReadAllText(IO.Path.Combine(altatecClass.gWAVPfad, "FEDI", "4711.RDP"))
        Assert.Contains("authentication level:i:2" & vbNewLine, text)
    End Sub

End Class
