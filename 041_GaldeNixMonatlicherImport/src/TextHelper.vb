Imports System.IO
Imports System.Text

Public Class TextHelper
    ' ... Determine file type.
    Public Shared Function GetEncoding(ByVal filename As String) As Encoding
        ' Read the BOM
        Dim bom As Byte() = New Byte(3) {}
        ' A file shorter than four bytes leaves the rest of bom at zero, so an empty file ends up
        ' with the system code page.
        Using file As New FileStream(filename, FileMode.Open, FileAccess.Read)
            file.Read(bom, 0, 4)
        End Using

        ' ... Analyze the BOM
        If bom(0) = &H2B AndAlso bom(1) = &H2F AndAlso bom(2) = &H76 Then
            Return Encoding.UTF7
        End If
        If bom(0) = &HEF AndAlso bom(1) = &HBB AndAlso bom(2) = &HBF Then
            Return Encoding.UTF8
        End If
        If bom(0) = &HFF AndAlso bom(1) = &HFE Then
            Return Encoding.Unicode 'UTF-16LE
        End If
        If bom(0) = &HFE AndAlso bom(1) = &HFF Then
            Return Encoding.BigEndianUnicode 'UTF-16BE
        End If
        If bom(0) = 0 AndAlso bom(1) = 0 AndAlso bom(2) = &HFE AndAlso bom(3) = &HFF Then
            Return New UTF32Encoding(True, True) 'UTF-32BE
        End If
        ' Without a recognised mark the file is taken in the system code page.
        Return Encoding.Default
    End Function
End Class
