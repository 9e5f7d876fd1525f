Imports System.Windows.Forms
Module eCheck
#Region "Module"
    ''' <summary>
    ''' Prüft die Pfadangaben und legt ggf. Verzeichnisse an (auf Abfrage)
    ''' </summary>
    ''' <param name="sPath">Pfad zum Prüfen, wenn der Pfad nicht existiert, wird das Verzeichnis angelegt</param>
    ''' <returns>Gibt den Pfad zurück, es sei denn, er kann nicht angelegt werden. In diesem Fall: Nothing (VB.Nothing oder C#. null)</returns>
    Public Function CheckDirectoryPath(ByRef sPath As String)
        ' sPath is ByRef, so the caller's variable also gets the trailing backslash. A Nothing
        ' path throws on EndsWith; any error shows its message and the function returns Nothing.
        Try
            If Not sPath.EndsWith("\") Then
                sPath &= "\"
            End If
            'Verzeichnis anlegen
            If Not System.IO.Directory.Exists(sPath) Then
                If MessageBox.Show("Das Verzeichnis: '" & sPath & "' existiert nicht! Soll das Verzeichnis erstellt werden?", "Verzeichnis erstellen", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    System.IO.Directory.CreateDirectory(sPath)
                End If
            End If
            ' This is returned even when the user answered No, so the folder may still be missing.
            Return sPath
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Überprüft eine Spalte auf Null
    ''' </summary>
    ''' <param name="sReader">Der benutzte MySql.Data.MySqlClient.MySqlDataReader</param>
    ''' <param name="sField">Zu überprüfender Feldname</param>
    ''' <returns>Wenn die Spalte datenbankintern auf Null (DBNull.Value, nicht null) steht, wird nothing (vb.Nothing) zurückgegeben, ansonsten den Inhalt der Zelle</returns>
    Public Function IsMySQLDBNull(ByVal sReader As MySql.Data.MySqlClient.MySqlDataReader, ByVal sField As String)
        ' Errors from GetOrdinal for an unknown field name are not caught here.
        If sReader.IsDBNull(sReader.GetOrdinal(sField)) Then
            Return Nothing
        Else
            Return sReader(sField)
        End If
    End Function
#End Region
End Module
