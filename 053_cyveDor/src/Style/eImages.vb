Namespace Style
Public Class eImages

    Public Function LoadIconFromImageList(ByVal sImageKey As String) As System.Drawing.Icon

        ' Keys are the names set in frmDummy, such as "altatec.ico". An unknown key makes GetHicon
        ' fail.
        Dim b As System.Drawing.Bitmap = New cyveDor.frmDummy().imgl.Images.Item(sImageKey)
        Return System.Drawing.Icon.FromHandle(b.GetHicon)

    End Function

    Public Function LoadImageFromImageList(ByVal sImageKey As String) As System.Drawing.Image

        Return New cyveDor.frmDummy().imgl.Images.Item(sImageKey)

    End Function

End Class
End Namespace
