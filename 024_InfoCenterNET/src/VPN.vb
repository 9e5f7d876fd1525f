' Sets up and dials a Windows VPN connection through DotRas behind the IProcess interface.
' GetAction closes active connections with the same name, rewrites the user phonebook entry from
' EntryName, Address and the optional Credential, and returns a closure that dials it. Start runs
' both steps and shows any setup error.
Imports System.Net
Imports DotRas
Imports brinoFen.Common

Public Class VPN
    Implements IProcess

#Region " Properties "

    Public Property EntryName As String
    Public Property Address As String
    Public Property Credential As System.Net.NetworkCredential

#End Region

#Region " Methods "

    ''' <summary>
    ''' Hangs up every active connection whose entry name equals EntryName; errors from HangUp are
    ''' ignored so the loop keeps going and the entry can still be rebuilt.
    ''' </summary>
    Private Sub ClosePreviousConnection()
        If String.IsNullOrEmpty(Me.EntryName) Then
            Exit Sub
        End If
        Dim allActiveCons = RasConnection.GetActiveConnections
        Dim existingConnections = (From con As RasConnection In allActiveCons Where con.EntryName = Me.EntryName Select con)
        If existingConnections IsNot Nothing AndAlso existingConnections.Count > 0 Then
            For Each con As RasConnection In existingConnections
                Try
                    con.HangUp()
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub

    Public Function GetParams() As String Implements brinoFen.Common.IProcess.GetParams
        Return Me.Address
    End Function

    Public Function GetAction() As System.Action Implements brinoFen.Common.IProcess.GetAction

        ' Runs before the phonebook entry is removed so that no live connection is using it while
        ' it is replaced.
        ClosePreviousConnection()

        Using rasPhoneBook As New RasPhoneBook()
            rasPhoneBook.Open(RasPhoneBook.GetPhoneBookPath(RasPhoneBookType.User))

            ' Removes any existing entry and creates a new one, so the stored server and
            ' credentials always come from the current properties.
            If rasPhoneBook.Entries.Contains(Me.EntryName) Then
                rasPhoneBook.Entries.Remove(Me.EntryName)
            End If

            Dim newEntry As RasEntry = RasEntry.CreateVpnEntry(Me.EntryName, Me.Address, RasVpnStrategy.PptpFirst, RasDevice.Create(Me.EntryName, RasDeviceType.Vpn))
            rasPhoneBook.Entries.Add(newEntry)

            If Not Me.Credential Is Nothing Then
                ' Called after Add, because the credentials are stored with the entry in the
                ' phonebook.
                newEntry.UpdateCredentials(Me.Credential)
            End If
        End Using

        ' Setup has already happened eagerly in GetAction; only the blocking dial is deferred to
        ' when the returned action is invoked.
        Return New Action(Sub()
                              DialConnection(Me.EntryName)
                          End Sub)

    End Function

    ''' <summary>
    ''' Setup errors are shown here. Dial errors are shown in DialConnection and never reach
    ''' this handler.
    ''' </summary>
    Public Sub Start() Implements brinoFen.Common.IProcess.Start
        Try
            GetAction.Invoke()
        Catch ex As Exception
            MsgBox("Fehler der VPN Verbindung: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Dial blocks until the connection succeeds or fails. Any failure is shown to the user.
    ''' </summary>
    Public Shared Sub DialConnection(ByVal EntryName As String)
        Try
            ' AllowUseStoredCredentials lets the dial use the credentials saved during GetAction
            ' instead of prompting.
            Using rasDialer = New RasDialer() With {.AllowUseStoredCredentials = True,
                                                    .EntryName = EntryName,
                                                    .PhoneBookPath = RasPhoneBook.GetPhoneBookPath(RasPhoneBookType.User)}
                rasDialer.Dial()
            End Using
        Catch ex As Exception
            MsgBox("Fehler der VPN Verbindung: " & vbNewLine & ex.Message)
        End Try

    End Sub

#End Region

End Class
