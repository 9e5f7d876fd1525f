Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json

Namespace altatec.mobile.Helpers

    ''' <summary>
    ''' Push sender for altatec.phone / altatec.togo: gathers each active user's open tasks (open
    ''' follow-ups and today's appointments) into TodoItems and posts them as JSON to the push
    ''' service. The database comes from the settings (ReadReg), the service address from the
    ''' setting PushServiceURL.
    ''' </summary>
    Public Class ServiceHubCommunicator

        Private Const TODOITEM_TABELLE As String = "tables/TodoItem"

        Public Async Function CreateNotifications() As Task
            ReadReg()
            Dim sURL As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "PushServiceURL" & DBParam, "").Trim
            If sURL = "" Then Throw New InvalidOperationException("Die Adresse des Push-Dienstes (PushServiceURL) ist nicht eingestellt.")
            If Not sURL.EndsWith("/") Then sURL &= "/"

            Dim wiedervorlagen As New Table(Of WiedervorlageEntity)("`erledigt` = 0")
            Dim termine As New Table(Of TerminplanerEntity)("`Datum` = CURDATE()")

            Using client As New HttpClient()
                For Each user As S_userEntity In New Table(Of S_userEntity)("AnwenderInaktiv = 0")
                    Dim items As List(Of TodoItem) = GetTodoItems(user.Username, wiedervorlagen, termine)
                    If items.Count = 0 Then
                        GUIMessenger.Instance.RegisterMessage(Me, user.Username & ": keine offenen Aufgaben.")
                        Continue For
                    End If

                    For Each item As TodoItem In items
                        Using content As New StringContent(JsonConvert.SerializeObject(item), Encoding.UTF8, "application/json")
                            Using response As HttpResponseMessage = Await client.PostAsync(sURL & TODOITEM_TABELLE, content)
                                response.EnsureSuccessStatusCode()
                            End Using
                        End Using
                    Next
                    GUIMessenger.Instance.RegisterMessage(Me, user.Username & ": " & items.Count & " Aufgaben gesendet.")
                Next
            End Using
        End Function

        Private Function GetTodoItems(ByVal user As String, ByVal wiedervorlagen As Table(Of WiedervorlageEntity), ByVal termine As Table(Of TerminplanerEntity)) As List(Of TodoItem)
            Dim items As New List(Of TodoItem)

            Dim offen = (From w In wiedervorlagen Where String.Equals(w.AnMitarbeiter, user, StringComparison.OrdinalIgnoreCase)).ToList
            For Each w As WiedervorlageEntity In offen
                items.Add(New TodoItem With {.ID = CInt(w.Nummer), .Text = w.Betreff, .BackTitle = w.Kundenname, .AltatecUser = user,
                                             .TitleCounter = offen.Count, .TitleArt = "Wiedervorlage", .complete = w.ErledigtJN})
            Next

            Dim heute = (From t In termine Where String.Equals(t.Anwender, user, StringComparison.OrdinalIgnoreCase)).ToList
            For Each t As TerminplanerEntity In heute
                items.Add(New TodoItem With {.ID = CInt(t.Nummer), .Text = t.Betreff, .BackTitle = t.VonText, .AltatecUser = user,
                                             .TitleCounter = heute.Count, .TitleArt = "Termin", .complete = False})
            Next

            Return items
        End Function

    End Class

End Namespace
