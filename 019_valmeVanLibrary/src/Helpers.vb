Namespace altatec.mobile.Helpers

    Public Module DBHelper

        ''' <summary>
        ''' The value of one column in row i of the table as text; a database NULL gives "".
        ''' </summary>
        Public Function getDBWert(ByVal spalte As String, ByVal i As Integer, ByVal tabelle As Table) As String
            Return tabelle.GetValueByRow(spalte, i).ToString
        End Function

    End Module

    Public Class AESHelper
    End Class

End Namespace
