Option Compare Text

Imports brinoFen.Common

Namespace Entities.Common
    ''' <summary>
    ''' Repräsentiert den Zugiff des aktuellen Users
    ''' </summary>
    Public Class Session
        Inherits BindableBase

        Private _computerName As String
        Public Property ComputerName As String
            Get
                Return _computerName
            End Get
            Private Set
                _computerName = Value
                OnPropertyChanged("ComputerName")
            End Set
        End Property

        Private _loginDate As Date
        ''' <summary>
        ''' Gibt das Anmeldedatum als Referenzwert zurück
        ''' </summary>
        Public Property LoginDate As Date
            Get
                Return _loginDate
            End Get
            Private Set
                _loginDate = Value
                OnPropertyChanged("LoginDate")
            End Set
        End Property

        Private _selectedUser As User
        ''' <summary>
        ''' Gibt den eigentlichen User als referenz Zurück
        ''' </summary>
        Public Property SelectedUser As User
            Get
                Return _selectedUser
            End Get
            Set
                _selectedUser = Value
                OnPropertyChanged("SelectedUser")
            End Set
        End Property

        ''' <summary>
        ''' Login either completes or throws, so a Session object exists only for a user whose name
        ''' was found and whose password matched.
        ''' </summary>
        Public Sub New(username As String, password As String)
            Login(username, password)
        End Sub

        ''' <summary>
        ''' Versieht die Arbeitssitzung mit Referenzinformationen
        ''' </summary>
        Private Sub Login(username As String, password As String)
            ' GetByName returning Nothing means the user is unknown. That case is raised as an
            ' exception rather than being returned to the caller.
            Dim result As User = User.GetByName(username)

            If result Is Nothing Then
                Throw New Exception("Anwender wurde nicht gefunden")
            End If

            ' Treats a Nothing password as "" on both sides, so a stored Nothing matches an
            ' entered "". The comparison is ordinal and therefore case-sensitive, regardless of
            ' Option Compare Text.
            If Not String.Equals(If(result.Kennwort, ""), If(password, ""), StringComparison.Ordinal) Then
                Throw New Exception("Falsches passwort eingegeben")
            End If
            ' These properties are set only after both checks pass, so a failed login leaves no
            ' partial session state behind.
            LoginDate = Date.Now
            SelectedUser = result
            ComputerName = My.Computer.Name
        End Sub
    End Class
End Namespace
