''' <summary>
''' The theme is the setting altatec_style; other parts store it in their own case ("altatec").
''' </summary>
Public Class ThemeManagerTests
    Implements IDisposable

    Private ReadOnly altatecStyle As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "altatec_style", "")

    <Fact>
    Public Sub StyleStoredInLowerCase_GivesTheAltatecTheme()
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "altatec_style", "altatec")
        Assert.Equal(GardeBex.Theme.Altatec, GardeBex.ThemeManager.Theme)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If altatecStyle = "" Then DeleteSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "altatec_style") Else SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "altatec_style", altatecStyle)
    End Sub

End Class
