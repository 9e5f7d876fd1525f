Partial Public Class altatecClass
    ''' <summary>
    ''' Set once a program's start-up work has run (016_SHTMLEmail runs its CleverReach set-up once).
    ''' </summary>
    Public Shared gSchonGestartetJN As Boolean = False
End Class
