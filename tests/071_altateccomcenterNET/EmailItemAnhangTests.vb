''' <summary>
''' The plain values behind the mail list (071): an attachment's folder, a mail without a time, and the
''' picture width read from the settings.
''' </summary>
Public Class EmailItemAnhangTests

    <Fact>
    Public Sub Anhangdatei_FolderNamedLikeTheFile_PathKeepsTheFolder()
        Dim a As New Anhangdatei With {.Fullname = "C:\Rechnung\Rechnung"}
        Assert.Equal("Rechnung", a.Filename)
        Assert.Equal("C:\Rechnung\", a.Path)
    End Sub

    <Fact>
    Public Sub EmailItem_EmptyTime_IsIgnored()
        Dim mail As New EmailItem()
        mail.Uhrzeit = New Date(2024, 5, 17, 9, 30, 0)
        mail.Uhrzeit = Nothing
        Assert.Equal(New Date(2024, 5, 17, 9, 30, 0), mail.Uhrzeit.Value)
    End Sub

    <Fact>
    Public Sub Bildbreite_SettingNotANumber_Gives40()
        Dim alt As String = altatecClass.getREG("comcenterBildbreite", "-2")
        Try
            altatecClass.WriteReg("comcenterBildbreite", "breit")
            Assert.Equal(40.0, BildbreiteSingleton.Breite)
        Finally
            altatecClass.WriteReg("comcenterBildbreite", alt)
        End Try
    End Sub
End Class
