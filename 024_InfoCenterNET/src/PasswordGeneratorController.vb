' Generates random passwords for Fernwartung entries, at a length picked from a list. SelectedItem
' parses the chosen text into PasswordLength, and every read of GeneratedPassword builds a new
' password. The generate command asks before it replaces an existing Kennwort and then stores a
' fresh one. GeneratePassword draws distinct printable ASCII characters from GetRandomNumber and
' starts over whenever a Fernwartung row already holds the same password.
Imports brinoFen.Common
Imports brinoFen.Database
Imports brinoFen.Entities
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports Telerik.Windows.Controls

Public Class PasswordGeneratorController
    Inherits BindableBase

    Public ReadOnly Property PasswordLengthChangedCommand() As ICommand
        Get
            Return New DelegateCommand(Sub()
                                       End Sub)
        End Get
    End Property

    Public ReadOnly Property GeneratePasswordCommand() As ICommand
        Get
            Return New DelegateCommand(Sub(elmnt As Fernwartung)
                                           If Not elmnt Is Nothing Then
                                               If Not String.IsNullOrEmpty(elmnt.Kennwort) Then


                                                   Dim box As MessageBoxResult = MessageBox.Show("Möchten Sie das derzeitige Passwort ändern?", "Abfrage", MessageBoxButton.YesNo)

                                                   If box = MessageBoxResult.No Then
                                                       Exit Sub
                                                   End If

                                               End If
                                               ' Reads GeneratedPassword, so a new password is
                                               ' generated at this point rather than the one last
                                               ' shown.
                                               elmnt.Kennwort = GeneratedPassword
                                           End If
                                       End Sub
                                       )
        End Get
    End Property

    ''' <summary>
    ''' No field backs this: each read returns a different password and queries the database.
    ''' </summary>
    Public ReadOnly Property [GeneratedPassword]() As String
        Get
            Return GeneratePassword()
        End Get
    End Property

    Public Property PasswordLength() As Integer
        Get
            Return _passwordLength
        End Get
        Set(ByVal value As Integer)
            _passwordLength = value
            OnPropertyChanged("PasswordLength")
        End Set
    End Property

    Public Property [SelectedItem]() As String
        Get
            Return _selectedItem
        End Get
        Set(ByVal value As String)
            ' Empty or null input is ignored and leaves both fields unchanged.
            If String.IsNullOrEmpty(value) = True Then
                Exit Property
            Else
                ' The checks run in this order and a later match wins. For example, "24 Zeichen"
                ' first sets 4 and then 24, while "16 Zeichen" matches only 16.
                If value.Contains("4") = True Then
                    PasswordLength = 4
                End If
                If value.Contains("8") = True Then
                    PasswordLength = 8
                End If
                If value.Contains("10") = True Then
                    PasswordLength = 10
                End If
                If value.Contains("16") = True Then
                    PasswordLength = 16
                End If
                If value.Contains("24") = True Then
                    PasswordLength = 24
                End If
                If value.Contains("32") = True Then
                    PasswordLength = 32
                End If
                _selectedItem = value
                ' Notifies bindings, so the shown password is generated again at the new length.
                OnPropertyChanged("GeneratedPassword")
            End If
        End Set
    End Property


#Region "Constructors"

    Public Sub New()
        MyBase.New()
        ' Raised so that a bound list reads the initial "4 Zeichen" choice.
        OnPropertyChanged("SelectedItem")


    End Sub

#End Region

    Private Function GeneratePassword() As String
        ' A zero or negative length falls back to 4, and the property itself is changed too.
        If Not PasswordLength > 0 Then PasswordLength = 4

        Dim bytCount As Integer = PasswordLength
        Dim bytePasswort As New List(Of Byte)
        Dim i As Integer = 0
        ' Characters must not repeat, and only 94 values exist. The length must therefore stay
        ' at or below 94, or this loop never ends.
        While i < bytCount

            Dim bytZufall As Integer = GetRandomNumber()
            If bytePasswort.Contains(CByte(bytZufall)) Then
            Else
                bytePasswort.Add(CByte(bytZufall))
                i += 1
                bytZufall = 0
            End If
        End While
        Dim Passwd As String = Encoding.ASCII.GetString(bytePasswort.ToArray)

        ' Quotes in the password are doubled before it goes into the SQL text; any existing
        ' Fernwartung row with this Kennwort leads to a new attempt through recursion.
        Dim c As Integer = EntitySelection(Of Fernwartung).CountEntities("WHERE Kennwort = '" + Passwd.Replace("'", "''") + "'", "")


        If c = 0 Then
            Return Passwd
        Else
            Return GeneratePassword()
        End If

    End Function

    Private Function GetRandomNumber() As Byte

        Dim bytZufallZuGross As Byte = 0
        Using rndGen As New RNGCryptoServiceProvider
            Dim buffer(0) As Byte
            ' The range part of this condition is true for every byte, so only the zero test
            ' decides; a mapped value lies between 33 and 126 and is never 0, so one accepted draw
            ' ends the loop.
            While Not (bytZufallZuGross >= 97 Or bytZufallZuGross <= 97 + 28) Or bytZufallZuGross = 0
                Do
                    ' Bytes of 188 and above are redrawn. This way each of the 94 residues
                    ' comes from exactly two byte values and is equally likely.
                    rndGen.GetBytes(buffer)
                Loop While buffer(0) >= 188
                ' This maps to 33 to 126, the visible characters. For example, byte 100 gives
                ' 100 mod 94 = 6, which becomes 39.
                bytZufallZuGross = CByte(33 + buffer(0) Mod 94)
            End While
        End Using
        Return CByte(bytZufallZuGross)
    End Function

    ''' <summary>
    ''' Starts at 4 to match the initial selection text.
    ''' </summary>
    Private _passwordLength As Integer = 4
    Private _selectedItem As String = "4 Zeichen"
End Class
