Imports brinoFen
Imports EmailSenden.NET

''' <summary>
''' EvmeLio.MakeBackup: the mail being written is saved every 30 seconds as a backup row of the
''' user in korrespondenz (ALTATECNummer -99999999, ePfad 'Backup').
''' </summary>
Public Class BackupTests

    <Fact>
    Public Sub MakeBackup_StoresTheDraftAsABackupRowOfTheUser()
        Konfig()
        altatecClass.Username = Stamp & "-bak"

        EvmeLio.MakeBackup("Entwurf " & Stamp, "P-1", 2, "kunde@example.test", "", "", "<p>Halbfertig</p>", "Frau K.")
        EvmeLio.MakeBackup("Entwurf 2 " & Stamp, "P-1", 2, "kunde@example.test", "", "", "<p>Fertig</p>", "Frau K.")

        Dim subjects As New List(Of String)
        Using con As New MySql.Data.MySqlClient.MySqlConnection(altatecClass.DB_ConnString)
            con.Open()
            Using cmd As New MySql.Data.MySqlClient.MySqlCommand("SELECT Betreff FROM korrespondenz WHERE Anwender=@u AND ALTATECNummer=-99999999 AND ePfad='Backup' ORDER BY Nummer", con)
                cmd.Parameters.AddWithValue("@u", altatecClass.Username)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        subjects.Add(r.GetString(0))
                    End While
                End Using
            End Using
        End Using
        Assert.Equal({"Entwurf " & Stamp, "Entwurf 2 " & Stamp}, subjects.ToArray())
    End Sub
End Class
