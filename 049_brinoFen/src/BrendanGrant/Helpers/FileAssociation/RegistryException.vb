' A custom exception deriving from ApplicationException. Its three constructors only forward an
' optional message and inner exception to the matching base constructors.
Namespace BrendanGrant.Helpers.FileAssociation
    Public Class RegistryException
        Inherits ApplicationException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

    End Class
End Namespace
