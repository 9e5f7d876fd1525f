''' <summary>
''' Adds two String extensions: a substring test with a chosen StringComparison, done via IndexOf,
''' and conversion of a colour string such as "#B5CFE6" to a brush through BrushConverter.
''' </summary>
Module StringExtensions

    <Runtime.CompilerServices.Extension()>
    Function Contains(source As String, toCheck As String, comp As StringComparison) As Boolean
        Return source.IndexOf(toCheck, comp) >= 0
    End Function

    <Runtime.CompilerServices.Extension()>
    Function ToBrush(HexColorString As String) As Media.SolidColorBrush
        Dim converter As New System.Windows.Media.BrushConverter
        Return converter.ConvertFrom(HexColorString)
    End Function

End Module
