' This display-name attribute uses its resource id directly as the name, because
' GetMessageFromResource does no lookup and the id string itself is shown.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel


Public Class LocalizedDisplayNameAttribute
    Inherits DisplayNameAttribute

    Public Sub New(ByVal resourceId As String)
        MyBase.New(GetMessageFromResource(resourceId))
    End Sub

    Private Shared Function GetMessageFromResource(ByVal resourceId As String) As String
        Return resourceId
    End Function

End Class
