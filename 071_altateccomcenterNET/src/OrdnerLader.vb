' Builds the folder tree of the mail client as a list of TreeViewModel.Anwender nodes, each filled
' with TreeViewModel.Ordner children. gibOrdner chooses the users, either all from
' ComcenterSQL.GibAnwender or only the logged-in one. It then adds the two fax pseudo-users when
' fax is shown, fills each user through gibOrdnerFuerAnwender, and finally moves the logged-in
' user to the top with placeActiveUserFirst. The logged-in user, matched by name against
' altatecClass.Username, gets extra folders and an inbox that is expanded and selected. Errors are
' logged, and the functions then return an empty list or Nothing instead of throwing.
Imports brinoFen
Public Class OrdnerLader
    Private Shared imgHelper As New ImageHelper
    ''' <summary>
    ''' mitFax has an effect only while MainWindow.ZeigeFax is also true. nurEigenenOrdner limits
    ''' the tree to the logged-in user, and mitArchiv and mitSMS are passed on to
    ''' gibOrdnerFuerAnwender.
    ''' </summary>
    Public Shared Function gibOrdner(username As String, Optional mitFax As Boolean = True, Optional mitArchiv As Boolean = True, Optional nurEigenenOrdner As Boolean = False, Optional mitSMS As Boolean = True) As List(Of TreeViewModel.Anwender)
        Try
            Dim anwenderliste As New List(Of TreeViewModel.Anwender)
            Dim users As List(Of SUser) = Nothing
            If Not nurEigenenOrdner Then
                users = ComcenterSQL.GibAnwender()
            Else
                users = New List(Of SUser)
                users.Add(New SUser With {.Name = brinoFen.altatecClass.Username})
            End If

            If MainWindow.ZeigeFax Then
                If mitFax Then
                    If mitFax Then
                        ' The fax pseudo-users are appended after the real users.
                        ' placeActiveUserFirst moves only the logged-in user, so they stay at the
                        ' end of the list.
                        users.Add(New SUser With {.Name = "Faxeingang", .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/altatec.comcenter.NET;component/Resources/Images/fax.png"))})
                        users.Add(New SUser With {.Name = "Faxausgang", .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/altatec.comcenter.NET;component/Resources/Images/fax.png"))})
                    End If
                End If
            End If

            For Each _s As SUser In users
                Dim _tmp As New TreeViewModel.Anwender(_s.Name)
                If Not _s.Equals(brinoFen.altatecClass.Username) Then ' nur mein eigener soll von vornerein offen sein.
                    _tmp.Expanded = False
                Else
                    _tmp.Expanded = True
                End If
                ' gibOrdnerFuerAnwender returns Nothing after an exception. That user is then left
                ' out instead of the whole list being lost.
                _tmp = gibOrdnerFuerAnwender(_tmp, mitFax, mitArchiv, mitSMS)
                If _tmp IsNot Nothing Then anwenderliste.Add(_tmp)
            Next
            anwenderliste = placeActiveUserFirst(anwenderliste)
            Return anwenderliste
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gibOrdner", "")
        End Try
        Return New List(Of TreeViewModel.Anwender)
    End Function

    Public Shared Function gibOrdnerFuerAnwender(neuerAnwender As TreeViewModel.Anwender, Optional mitFax As Boolean = True, Optional mitArchiv As Boolean = True, Optional mitSMS As Boolean = True) As TreeViewModel.Anwender
        Try
            ' The names "Faxeingang" and "Faxausgang" mark the shared fax nodes, which get a
            ' single "Archiv" folder. Any user with one of these names is treated the same way.
            If neuerAnwender.Name <> "Faxeingang" And neuerAnwender.Name <> "Faxausgang" Then
                ' The third argument is mitArchiv for Posteingang, Gesendete Objekte and the two
                ' fax folders, and True for all other folders. Folders appear in the tree in the
                ' order of these Add calls.
                Dim posteingang As New TreeViewModel.Ordner("Posteingang", neuerAnwender.Name, mitArchiv)
                posteingang.Parent = neuerAnwender
                ' nur beim aktiven User ist der Posteingang aufgeklappt und ausgewählt
                If neuerAnwender.Name = brinoFen.altatecClass.Username Then
                    posteingang.Expanded = True
                    posteingang.Selected = True
                End If
                neuerAnwender.Unterordner.Add(posteingang)
                Dim gelColl As New TreeViewModel.Ordner("Gelöschte Objekte", neuerAnwender.Name, True)
                gelColl.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(gelColl)
                Dim out As New TreeViewModel.Ordner("Gesendete Objekte", neuerAnwender.Name, mitArchiv)
                out.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(out)
                Dim sending As New TreeViewModel.Ordner("Wird gesendet", neuerAnwender.Name, True)
                sending.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(sending)
                Dim spam As New TreeViewModel.Ordner("Spam", neuerAnwender.Name, True)
                spam.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(spam)
                ' fuer den Versand von SMS ist ein eigener Unterordner vorgesehen:
                Dim SMSVersand As New TreeViewModel.Ordner("SMS-Versand", neuerAnwender.Name, True)
                SMSVersand.Parent = neuerAnwender
                ' The SMS subfolders are queried even when mitSMS is false; in that case the
                ' SMS-Versand node is just not attached to the user.
                SMSVersand.Archiv.AddRange(ComcenterSQL.gibUnterordner(neuerAnwender.Name, "SMS", SMSVersand))
                If mitSMS Then neuerAnwender.Unterordner.Add(SMSVersand)

                Dim out2 As New TreeViewModel.Ordner("Postausgang", neuerAnwender.Name, True)
                out2.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(out2)
                Dim drafts As New TreeViewModel.Ordner("Entwurf", neuerAnwender.Name, True)
                drafts.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(drafts)
                Dim err As New TreeViewModel.Ordner("Fehler", neuerAnwender.Name, True)
                err.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(err)
                ' Backup and Mail Delivery are added only for the logged-in user, never for other
                ' users.
                If neuerAnwender.Name = brinoFen.altatecClass.Username Then
                    Dim backup As New TreeViewModel.Ordner("Backup", neuerAnwender.Name, True)
                    backup.Parent = neuerAnwender
                    neuerAnwender.Unterordner.Add(backup)
                    Dim Mail_Delivery As New TreeViewModel.Ordner("Mail Delivery", neuerAnwender.Name, True)
                    Mail_Delivery.Parent = neuerAnwender
                    neuerAnwender.Unterordner.Add(Mail_Delivery)
                End If
                If MainWindow.ZeigeFax Then
                    If mitFax Then
                        Dim faxin As New TreeViewModel.Ordner("Faxeingang", neuerAnwender.Name, mitArchiv)
                        faxin.Parent = neuerAnwender
                        neuerAnwender.Unterordner.Add(faxin)

                        Dim faxout As New TreeViewModel.Ordner("Faxausgang", neuerAnwender.Name, mitArchiv)
                        faxout.Parent = neuerAnwender
                        neuerAnwender.Unterordner.Add(faxout)
                    End If
                End If
            Else
                Dim archiv As New TreeViewModel.Ordner("Archiv", neuerAnwender.Name, True)
                archiv.Parent = neuerAnwender
                neuerAnwender.Unterordner.Add(archiv)
            End If
            Return neuerAnwender
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gibOrdnerFuerAnwender", "")
        End Try
        Return Nothing
    End Function

    Private Shared Function placeActiveUserFirst(users As List(Of TreeViewModel.Anwender)) As List(Of TreeViewModel.Anwender)
        Try
            ' An empty list is returned as it is.
            If users.Count = 0 Then
                Return users
            End If
            ' pos counts users until the first exact, case-sensitive name match and ends at
            ' users.Count when there is none. For example, with [A, B, me, Faxeingang], pos
            ' becomes 2 and the result is [me, A, B, Faxeingang]. If no name matches, the list
            ' keeps its order.
            Dim pos As Integer = 0
            For Each user As TreeViewModel.Anwender In users
                If brinoFen.altatecClass.Username.Equals(user.Name) Then
                    Exit For
                End If
                pos += 1
            Next
            If pos < users.Count Then
                Dim selectedUser = users(pos)
                users.RemoveAt(pos)
                users.Insert(0, selectedUser)
                ' Sets the moved user as expanded here, whatever value was set while it was being
                ' built.
                users(0).Expanded = True
            End If
            Return users
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "placeActiveUserFirst", "")
        End Try
        ' After an exception the caller gets an empty list rather than a partly reordered one.
        Return New List(Of TreeViewModel.Anwender)
    End Function

End Class
