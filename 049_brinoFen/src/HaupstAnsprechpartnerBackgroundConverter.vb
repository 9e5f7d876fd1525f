' A multi-value converter that colors a row background by contact number. It casts the first bound
' value to Long and checks it against the group assignment table with a database query. A match
' yields a fixed green brush, and anything else yields a transparent brush.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows.Media

Public Class HaupstAnsprechpartnerBackgroundConverter
    Implements IMultiValueConverter

    Public Property Background As Brush

    ''' <summary>
    ''' True only if a row ties this number to group 'ALTATEC Hauptansprechspartner'; a Nothing table
    ''' or any exception gives False.
    ''' </summary>
    Private Function IstHauptAnsprechpartner(aspNr As Long) As Boolean
        Try
            Dim hasError As String = ""
            ' This runs one query per conversion, so each time a row binding is re-evaluated the
            ' database is queried again.
            Dim table = altatecClass.getDataTable($"SELECT * FROM AspGruppenZuordnung WHERE gruppe = 'ALTATEC Hauptansprechspartner' And ASPNummer = {aspNr};", hasError, "")

            If table IsNot Nothing AndAlso table.Rows.Count > 0 Then
                Return True
            End If
        Catch ex As Exception

        End Try

        Return False
    End Function

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        Try
            ' CLng throws on Nothing or a non-numeric value, for example while a binding has not
            ' yet resolved, and the Catch then falls through to the transparent result.
            If IstHauptAnsprechpartner(CLng(values(0))) Then
                Return New BrushConverter().ConvertFrom("#81FF81")
            Else
                Return Brushes.Transparent
            End If
        Catch ex As Exception

        End Try

        Return Brushes.Transparent
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        ' Only the display direction is implemented, so Nothing is returned instead of source
        ' values.
        Return Nothing
    End Function

End Class
