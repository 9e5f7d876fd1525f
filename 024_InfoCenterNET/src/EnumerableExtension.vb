' Adds IsNullOrEmpty to any sequence; it returns True for Nothing or zero elements, and Count may
' enumerate the whole sequence.
Imports System.Runtime.CompilerServices

Module EnumerableExtension
#Region "Extensions"
    'Funcs
    <Extension()>
    Public Function IsNullOrEmpty(Of T)(ByVal enumerable As IEnumerable(Of T)) As Boolean
        If enumerable Is Nothing OrElse enumerable.Count = 0 Then
            Return True
        End If

        Return False
    End Function
#End Region

End Module
