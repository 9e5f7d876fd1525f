Module StringExtensions

    <Runtime.CompilerServices.Extension()>
    Function Contains(source As String, toCheck As String, comp As StringComparison) As Boolean
        Return source.IndexOf(toCheck, comp) >= 0
    End Function

End Module
