Imports brinoFen
Imports brinoFen.Entities
Imports brinoFen.Database
Imports InfoCenter.NET
Imports InfoCenter.NET.Entities
Imports InfoCenter.NET.Search.Database

''' <summary>
''' The info centre on MariaDB: the import of addresses into customer folders, the folder tree of a customer and
''' the search for info entries. Each test works on its own customer number.
''' </summary>
Public Class InfoCenterTests
    Implements IDisposable

    Private Const App As String = "Lantelix EDV - Dienstleistungen"
    Private ReadOnly nr As Long = 870000000 + New Random().Next(9999999)
    Private ReadOnly firma As String = "T024 Firma " & Guid.NewGuid().ToString("N").Substring(0, 8)
    ' The general-information folder a test had to create (-1: none).
    Private allgemeinId As Long = -1

    Public Sub New()
        altatecClass.getDBConn()
        altatecClass.gSicherheitsStufe = "9"
        Sql("INSERT INTO adressen (ALTATECNummer, FB1, SStufe) VALUES (@p0, @p1, 0)", nr, firma)
    End Sub

    Private Function Adresse(Optional n As Long = 0) As IList(Of Adressen)
        Return New EntitySelection(Of Adressen)("WHERE ALTATECNummer = " & If(n = 0, nr, n), True, "").ToList()
    End Function

    <Fact>
    Public Sub ImportPacketMakesOneMainFolderPerCustomer()
        Sql("INSERT INTO fernwartung (ALTATECNummer, Bezeichnung, FEWAArt) VALUES (@p0, 'T024 Server', 'Remote Desktop')", nr)

        Dim created As List(Of Ordner) = New AdressenImport(Adresse()).Start()

        Dim ordnerId = ErsterWert("SELECT ID FROM ordner WHERE ALTATECNummer = @p0 AND ParentID = 0 AND Name = @p1", nr, firma)
        Assert.NotNull(ordnerId)
        Assert.Equal(CLng(ordnerId), created.Single().ID)
        ' The customer's remote-maintenance entries move into the new folder.
        Assert.Equal(CLng(ordnerId), CLng(ErsterWert("SELECT OrdnerID FROM fernwartung WHERE ALTATECNummer = @p0", nr)))

        ' A second packet with the same address adds no second folder.
        Call New AdressenImport(Adresse()).Start()
        Assert.Equal(1L, CLng(ErsterWert("SELECT COUNT(*) FROM ordner WHERE ALTATECNummer = @p0", nr)))
    End Sub

    <Fact>
    Public Sub InfoEntrySavedInTheCustomerFolderIsFoundBySearch()
        Dim hauptordner = New AdressenImport(Adresse()).Start().Single()
        Dim kurz = "T024 Notiz " & nr
        Dim info As New Infodb With {.Kurzbeschreibung = kurz, .Quelle = "Telefonat", .Content = "Kennwort im Tresor",
                                     .OrdnerID = hauptordner.ID, .Datum = Date.Now, .Username = "t024"}
        Assert.True(info.ToDatabase())

        ' The folder tree of the customer holds the entry.
        Assert.Contains(kurz, hauptordner.GetInfoDbObjects().Select(Function(i) i.Kurzbeschreibung))

        ' The search ignores case and the spaces of the short description.
        Dim filter As New InfoDbFilter(("t024notiz " & nr).ToUpper())
        filter.Execute()
        Assert.True(filter.ExecutedSuccessfully)
        Assert.Equal(info.ID, filter.Result.Single(Function(i) i.Kurzbeschreibung = kurz).ID)

        Dim nothingFound As New InfoDbFilter("T024 O'Brien " & nr)
        nothingFound.Execute()
        Assert.True(nothingFound.ExecutedSuccessfully)
        Assert.Empty(nothingFound.Result)
    End Sub

    <Fact>
    Public Sub FolderTreeShowsTheCustomersOwnFoldersAndEntriesOnly()
        Sql("INSERT INTO adressen (ALTATECNummer, FB1, SStufe) VALUES (@p0, 'T024 Andere Firma', 0)", nr + 1)
        Dim hauptordner = New AdressenImport(Adresse()).Start().Single()
        Dim fremd = New AdressenImport(Adresse(nr + 1)).Start().Single()
        hauptordner.Add("T024 Vertraege")
        Sql("INSERT INTO fernwartung (ALTATECNummer, Bezeichnung, FEWAArt, OrdnerID) VALUES (@p0, 'T024 Server', 'Remote Desktop', @p1)", nr, hauptordner.ID)
        Assert.True(New Infodb With {.Kurzbeschreibung = "T024 Eigene", .OrdnerID = hauptordner.ID, .Datum = Date.Now}.ToDatabase())
        Assert.True(New Infodb With {.Kurzbeschreibung = "T024 Fremde", .OrdnerID = fremd.ID, .Datum = Date.Now}.ToDatabase())

        ' The tree loads in the background and announces "Nodes" when done.
        Dim tree As New TreeItemWrapper(hauptordner, Nothing)
        Dim loaded As New Threading.ManualResetEventSlim()
        AddHandler tree.PropertyChanged, Sub(s, e) If e.PropertyName = "Nodes" Then loaded.Set()
        tree.ReloadNodes()
        Assert.True(loaded.Wait(30000))

        Dim shown = tree.Nodes.Select(Function(n) n.ToString()).OrderBy(Function(n) n).ToList()
        Assert.Equal({"T024 Eigene", "T024 Server", "T024 Vertraege"}, shown)
    End Sub

    <Fact>
    Public Sub PickingACustomerInTheSearchOpensItsFolder()
        Dim user = "t024 " & nr
        Sql("INSERT INTO s_user (Username) VALUES (@p0)", user)
        Sql("INSERT INTO fernwartung (ALTATECNummer, Bezeichnung, FEWAArt) VALUES (@p0, 'T024 Server', 'Remote Desktop')", nr)
        altatecClass.Username = user
        If TreeItemWrapperHistory.Instance IsNot Nothing Then altatecClass.FireDatenGeladen()

        ' Return on a hit of the search list hands it to the controller (DatabaseSearchUserControl).
        Dim search As New DatabaseSearchController
        search.SelectedItemChangedCommand.Execute(New TreeItemWrapper(Adresse().Single(), Nothing))

        Dim ordnerId = CLng(ErsterWert("SELECT ID FROM ordner WHERE ALTATECNummer = @p0 AND ParentID = 0 AND Name = @p1", nr, firma))
        Assert.Equal(ordnerId, DirectCast(TreeItemWrapperHistory.Instance.SelectedItem.Item, Ordner).ID)
        Assert.Equal("Dokumente", ErsterWert("SELECT Name FROM ordner WHERE ParentID = @p0", ordnerId))
        Assert.Equal(ordnerId, CLng(ErsterWert("SELECT OrdnerID FROM fernwartung WHERE ALTATECNummer = @p0", nr)))
        Assert.Equal(1L, CLng(ErsterWert("SELECT COUNT(*) FROM gruppen WHERE Gruppenname = @p0 AND Gruppennummer = @p1", user, nr)))

        ' Picked again after a rename, the same folder opens under the new name.
        Sql("UPDATE adressen SET FB1 = @p0 WHERE ALTATECNummer = @p1", firma & " neu", nr)
        search.SelectedItemChangedCommand.Execute(New TreeItemWrapper(Adresse().Single(), Nothing))
        Assert.Equal(firma & " neu", ErsterWert("SELECT Name FROM ordner WHERE ID = @p0", ordnerId))
        Assert.Equal(1L, CLng(ErsterWert("SELECT COUNT(*) FROM ordner WHERE ALTATECNummer = @p0 AND ParentID = 0", nr)))
    End Sub

    <Fact>
    Public Sub EntryDroppedOnAFolderNotYetOpenedJoinsTheFoldersEntries()
        Dim hauptordner = New AdressenImport(Adresse()).Start().Single()
        Dim ziel = hauptordner.Add("T024 Ziel")
        Assert.True(New Infodb With {.Kurzbeschreibung = "T024 Vorhanden", .OrdnerID = ziel.ID, .Datum = Date.Now}.ToDatabase())
        Dim verschoben As New Infodb With {.Kurzbeschreibung = "T024 Verschoben", .OrdnerID = hauptordner.ID, .Datum = Date.Now}
        Assert.True(verschoben.ToDatabase())

        ' The target folder's entries were never loaded when the entry is dropped on it.
        Dim tree As New TreeItemWrapper(ziel, Nothing)
        tree.Drop(New GongSolutions.Wpf.DragDrop.DropInfo(New TreeItemWrapper(verschoben, Nothing), tree))

        Dim loaded As New Threading.ManualResetEventSlim()
        AddHandler tree.PropertyChanged, Sub(s, e) If e.PropertyName = "Nodes" Then loaded.Set()
        If tree.Nodes Is Nothing Then Assert.True(loaded.Wait(30000))
        Assert.Equal({"T024 Verschoben", "T024 Vorhanden"}, tree.Nodes.Select(Function(n) n.ToString()).OrderBy(Function(n) n).ToList())
    End Sub

    <Fact>
    Public Sub RootOfAUserWithoutRecentAddressesShowsTheGeneralInformationFolder()
        Dim user = "t024 " & nr
        Sql("INSERT INTO s_user (Username) VALUES (@p0)", user)
        altatecClass.Username = user
        If TreeItemWrapperHistory.Instance IsNot Nothing Then altatecClass.FireDatenGeladen()
        If CLng(ErsterWert("SELECT COUNT(*) FROM ordner WHERE ParentID = 0 AND Name = 'Allgemeine Informationen'")) = 0 Then
            Dim allgemein As New Ordner With {.Name = "Allgemeine Informationen", .ParentID = 0, .ALTATECNummer = 999999999}
            Assert.True(allgemein.ToDatabase())
            allgemeinId = allgemein.ID
        End If

        Dim tree As New TreeItemWrapper(New Ordner With {.Name = "Mein InfoCenter", .ParentID = -1}, Nothing)
        Dim loaded As New Threading.ManualResetEventSlim()
        AddHandler tree.PropertyChanged, Sub(s, e) If e.PropertyName = "Nodes" Then loaded.Set()
        tree.ReloadNodes()
        Assert.True(loaded.Wait(30000))

        Assert.Contains("Allgemeine Informationen", tree.Nodes.Select(Function(n) n.ToString()))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sql("DELETE FROM gruppen WHERE Gruppenname = @p0", "t024 " & nr)
        Sql("DELETE FROM s_user WHERE Username = @p0", "t024 " & nr)
        Sql("DELETE FROM ordner WHERE ID = @p0", allgemeinId)
        For Each n In {nr, nr + 1}
            Sql("DELETE FROM infodb WHERE OrdnerID IN (SELECT ID FROM ordner WHERE ALTATECNummer = @p0)", n)
            Sql("DELETE FROM ordner WHERE ALTATECNummer = @p0", n)
            Sql("DELETE FROM fernwartung WHERE ALTATECNummer = @p0", n)
            Sql("DELETE FROM adressen WHERE ALTATECNummer = @p0", n)
        Next
    End Sub
End Class
