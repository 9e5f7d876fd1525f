''' <summary>
''' Declares an application class that adds no members, handlers or startup logic.
''' </summary>
Class Application

End Class
