''' <summary>
''' Adds a Contains overload that finds toCheck under the given StringComparison rule.
''' </summary>
Module StringExtensions

   <System.Runtime.CompilerServices.Extension()>
   Public Function Contains(ByVal source As String, ByVal toCheck As String, ByVal comp As StringComparison) As Boolean
      Return source.IndexOf(toCheck, comp) >= 0
   End Function
End Module
