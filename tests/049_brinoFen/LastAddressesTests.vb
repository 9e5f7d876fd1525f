Imports brinoFen.Database
Imports brinoFen.Entities
Imports brinoFen.Entities.Providers

''' <summary>
''' A user's list of recently used addresses (LastAddresses), kept as gruppen rows "LetzteALTATECNummer".
''' </summary>
<Collection("brinoFen")>
Public Class LastAddressesTests

    ''' <summary>
    ''' A list built without a user ignores Add.
    ''' </summary>
    <Fact>
    Public Sub AddOnAListWithoutUserDoesNothing()
        TestDatabase.Konfig()
        Dim liste As New LastAddresses(Nothing)

        liste.Add(New Adressen())

        Assert.Empty(liste.Items)
    End Sub

    ''' <summary>
    ''' An address added to a user's list is among its Items.
    ''' </summary>
    <Fact>
    Public Sub AddedAddressIsListed()
        TestDatabase.Konfig()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim anwender = "t049" & nr
        Try
            Sql("INSERT INTO adressen (ALTATECNummer, FB1, Ort) VALUES (@p0, @p1, 'Bonn')", nr, "T049Letzte" & nr)
            Dim liste As New LastAddresses(New User With {.Username = anwender})

            liste.Add(EntitySelection(Of Adressen).GetSingleEntity(nr))

            Assert.Equal({CLng(nr)}, liste.Items.Select(Function(a) a.ALTATECNummer).ToArray())
        Finally
            Sql("DELETE FROM gruppen WHERE Gruppe = 'LetzteALTATECNummer' AND Gruppenname = @p0", anwender)
            Sql("DELETE FROM adressen WHERE ALTATECNummer = @p0", nr)
        End Try
    End Sub

End Class
