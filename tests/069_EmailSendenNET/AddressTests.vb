Imports brinoFen
Imports EmailSenden.NET

''' <summary>
''' EvmeLio.AddEmailAddi: the recipients of a sent mail are kept per user (gruppen 'EmailAddi'),
''' where the address search of the window suggests them from.
''' </summary>
Public Class AddressTests

    <Fact>
    Public Sub AddEmailAddi_KeepsEachRecipientOncePerUser()
        Konfig()
        altatecClass.Username = Stamp & "-addi"

        EvmeLio.AddEmailAddi("a@example.test; b@example.test;")
        EvmeLio.AddEmailAddi("b@example.test")

        Dim kept As New List(Of String)
        Using con As New MySql.Data.MySqlClient.MySqlConnection(altatecClass.DB_ConnString)
            con.Open()
            Using cmd As New MySql.Data.MySqlClient.MySqlCommand("SELECT Gruppenname FROM gruppen WHERE Gruppe='EmailAddi' AND GruppennameE=@u ORDER BY Gruppenname", con)
                cmd.Parameters.AddWithValue("@u", altatecClass.Username)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        kept.Add(r.GetString(0))
                    End While
                End Using
            End Using
        End Using
        Assert.Equal({"a@example.test", "b@example.test"}, kept.ToArray())
    End Sub
End Class
