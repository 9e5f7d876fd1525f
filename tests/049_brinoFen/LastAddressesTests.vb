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

End Class
