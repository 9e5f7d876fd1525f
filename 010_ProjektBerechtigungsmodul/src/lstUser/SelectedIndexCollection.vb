' Declares an empty SelectedIndexCollection class with only a parameterless constructor.
Namespace lstUser
Friend Class SelectedIndexCollection

    Public Sub New()
    End Sub

End Class
End Namespace
