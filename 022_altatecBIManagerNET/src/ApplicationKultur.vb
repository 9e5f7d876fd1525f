Imports System.Globalization

Partial Class Application

    ''' <summary>
    ''' The culture SetLanguage chooses (registry ALTATECSprache), for worker threads started by the views.
    ''' </summary>
    Public Shared Function GetCultureInfo() As CultureInfo
        SetLanguage()
        Return System.Threading.Thread.CurrentThread.CurrentCulture
    End Function

End Class
