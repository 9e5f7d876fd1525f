' Holds one news entry's title, link, description and FlowDocument as settable properties; the
' constructor fills all four and does not check any of them.
Imports System.Windows.Documents

Public Class GoogleNewsItem
    Public Property Title As String
    Public Property URL As String
    Public Property Description As String
    Public Property Document As FlowDocument

    Public Sub New(ByVal title As String, ByVal url As String, ByVal description As String, ByVal document As FlowDocument)
        Me.Title = title
        Me.URL = url
        Me.Description = description
        Me.Document = document
    End Sub

End Class
