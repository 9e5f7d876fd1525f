Imports brinoFen

Namespace eInputDialogs

    ''' <summary>
    ''' Adds a computer to a group of the TeamViewer account and keeps its password (encrypted, as the
    ''' properties dialog does) in the teamviewer table, where CallPC reads it.
    ''' </summary>
    Partial Public Class TvNeuDialog

        Private Sub TvNeuDialog_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
            Try
                For Each item In Funktionen.GetGroupsOfAccount()
                    If item.GroupName.Contains("Meine Computer") Or item.GroupName.Contains("QuickSupport") Then Continue For
                    cbGruppen.Items.Add(New GruppenData(item.GroupName, item.GroupId))
                Next
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "cytevia", "TvNeuDialog_Loaded")
            End Try
        End Sub

        Private Sub BtnOK_Click(sender As Object, e As RoutedEventArgs)
            Dim sTVID As String = txtTVID.Text.Replace(" ", "").Trim
            Dim gruppe As GruppenData = CType(cbGruppen.SelectedItem, GruppenData)
            If sTVID = "" OrElse gruppe Is Nothing Then
                altatecClass.MsgBox2("Bitte TeamViewer-ID und Gruppe angeben.", MessageBoxButton.OK, "Anwenderfehler", MessageBoxImage.Error)
                Return
            End If
            Try
                Funktionen.AddDevice(sTVID, txtAlias.Text.Trim, gruppe.GruppenID, txtTVPW.Password)
                Try
                    Using con As New MySql.Data.MySqlClient.MySqlConnection(If(altatecClass.DB_ConnString = "", altatecClass.getDBConn(), altatecClass.DB_ConnString)),
                          cmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO teamviewer (tv_id, passwort) VALUES (@id, @pw);", con)
                        cmd.Parameters.AddWithValue("@id", sTVID)
                        cmd.Parameters.AddWithValue("@pw", altatecClass.Verschlüsseln(txtTVPW.Password, 1))
                        con.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                Catch exDB As Exception
                    altatecClass.WriteLog("Fehler", exDB.Message, "cytevia", True)
                End Try
                Me.Close()
            Catch ex As Exception
                altatecClass.MsgBox2("Das Gerät konnte nicht angelegt werden.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
                altatecClass.WriteErrLog(ex, "cytevia", "TvNeuDialog")
            End Try
        End Sub

        Private Sub BtnAbbruch_Click(sender As Object, e As RoutedEventArgs)
            Me.Close()
        End Sub

    End Class

End Namespace
