Imports System.Windows.Data

Public Class SQLHelper

    ''' <summary>
    ''' Returns the first column of each row as strings and skips DBNull values. An empty result
    ''' gives an empty array, a null table gives a single empty string, and an exception is logged
    ''' and gives Nothing, so callers must handle three different shapes.
    ''' </summary>
    Public Shared Function felderLaden(sqlStr As String) As String()
        Dim s As String = ""
        Dim dtt As SafeDataTable = getDataTable(sqlStr, s)
        Try
            If dtt IsNot Nothing Then
                Dim feldList As New List(Of String)
                For Each row As DataRow In dtt.Rows
                    If Not IsDBNull(row(0)) Then feldList.Add(row(0))
                Next
                Return feldList.ToArray
            Else
                Return {""}
            End If

        Catch ex As Exception
            WriteErrLog(ex, "SQLHelper/felderLaden")
            Return Nothing
        End Try
    End Function
End Class


Public Class TitelLeistenConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        ' The bound value is ignored: the header image depends only on the current theme, and any
        ' theme not listed falls back to the gray image.
        Select Case GardeBex.LantelixThemeManager.Theme
            Case GardeBex.Enums.Theme.blue : Return (New ImageConverter).Convert("LeisteOben_blue.jpg")
            Case GardeBex.Enums.Theme.dark : Return (New ImageConverter).Convert("LeisteOben_dark.jpg")
            Case GardeBex.Enums.Theme.light : Return (New ImageConverter).Convert("LeisteOben_light.jpg")
            Case Else : Return (New ImageConverter).Convert("LeisteOben_gray.jpg")
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' The converter is one-way only, and converting back always throws.
        Throw New NotSupportedException
    End Function
End Class
