Imports System.Globalization

Namespace My.Resources

    ''' <summary>
    ''' The resources the program asks for by name (the context menus of the tree rows, see
    ''' MenuCommandsConverter). They stand in the application's XAML resources (Application.xaml),
    ''' so ResourceManager hands each name on to those.
    ''' </summary>
    Friend Class Resources

        Private Shared _resourceManager As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then _resourceManager = New ApplicationResourceManager()
                Return _resourceManager
            End Get
        End Property

        Private Class ApplicationResourceManager
            Inherits Global.System.Resources.ResourceManager

            Public Overrides Function GetObject(name As String, culture As CultureInfo) As Object
                If Global.System.Windows.Application.Current Is Nothing Then Return Nothing
                Return Global.System.Windows.Application.Current.TryFindResource(name)
            End Function

            Public Overrides Function GetObject(name As String) As Object
                Return GetObject(name, Nothing)
            End Function
        End Class
    End Class
End Namespace
