Namespace Dialogs.StyleBuilder
    ''' <summary>
    ''' Names a style page and the CSS properties it edits (e.g. ucLists: "Lists",
    ''' "list-style-type,list-style-position,list-style-image").
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class FormSelectorPageAttribute
        Inherits Attribute

        Public Sub New(ByVal title As String, ByVal properties As String)
            Me.Title = title
            Me.Properties = properties.Split(","c)
        End Sub

        Public ReadOnly Property Title As String
        Public ReadOnly Property Properties As String()
    End Class
End Namespace
