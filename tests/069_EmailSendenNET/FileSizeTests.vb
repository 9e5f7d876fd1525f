Imports EmailSenden.NET

''' <summary>
''' FileSizeConverter: the size shown beside each attachment and as the total of the attachment list.
''' </summary>
Public Class FileSizeTests

    <Fact>
    Public Sub ToString_ZeroBytes_IsShownAsZeroByte()
        ' An empty file, or the total of an empty attachment list.
        Assert.Equal(String.Format("{0:N} {1}", 0.0, "Byte"), FileSizeConverter.ToString(0))
    End Sub

End Class
