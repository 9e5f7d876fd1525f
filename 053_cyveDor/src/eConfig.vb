''' <summary>
''' Holds settings (database info, paths, a config id, two flags and the logged-in user) with no
''' logic.
''' </summary>
Public Class eConfig
    Property MultiDatabase As Boolean
    Property AltatecName As String
    Property ConfigId As Integer
    Property KeinPOP3 As Boolean
    Property DbInfo As Database.eDatenbank
    Property Paths As Database.ePfade
    Property LoggedInUser As altatecUser
End Class
