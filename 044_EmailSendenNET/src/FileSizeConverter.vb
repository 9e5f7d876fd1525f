''' <summary>
''' Formats a byte count as an approximate KB or MB text.
''' </summary>
Public Class FileSizeConverter

    ''' <summary>
    ''' Konverter für Dokumentanlage
    ''' </summary>
    Public Shared Function ToString(ByVal size As Long)

        Dim result As Double

        result = size / 1024

        ' Anything over 100 KB switches to MB, so 150000 bytes gives 146.48 KB and then "ca. 0.14
        ' MB".
        If result > 100 Then
            result = result / 1024
            Return String.Format("ca. {0:0.00} MB", result)
        Else
            Return String.Format("ca. {0:0.00} KB", result)
        End If
    End Function
End Class
