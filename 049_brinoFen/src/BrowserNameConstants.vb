''' <summary>
''' Executable file names of common browsers; the values equal the literals GetBrowserExe returns,
''' including its iexplore.exe fallback.
''' </summary>
Public Class BrowserNameConstants
    Public Const INTERNET_EXPLORER_NAME As String = "iexplore.exe"
    Public Const FIREFOX_NAME As String = "firefox.exe"
    Public Const CHROME_NAME As String = "chrome.exe"
    Public Const SAFARI_NAME As String = "safari.exe"
    Public Const OPERA_NAME As String = "opera.exe"
End Class
