' Sets up the application and maps two-letter language codes to LanguageCodes values. The
' constructor runs InitAltatec and then loads the theme colours into the application Resources
' before any window is shown. TranslationWindow calls convertLanguageParameter when it picks the
' languages in its combo boxes, and Info describes the running assembly.
Imports brinoFen
Imports brinoFen.altatecClass
Partial Public Class Application

    ''' <summary>
    ''' Puts the colours into the application-wide Resources, so every window and control can
    ''' resolve them.
    ''' </summary>
    Sub New()
        altatecClass.InitAltatec(True)
        TelerikThemeSelection.LadeAltatecFarben(Resources, False)
    End Sub

    Private Function CheckIfInvisibleMode() As Boolean
        ' A missing setting reads as "0", so visible mode is the default; any other value, such as
        ' "1", counts as invisible.
        Select Case getREG("TranslationOhneUI", "0")
            Case "0"
                Return False
            Case Else
                Return True
        End Select
    End Function

    Public Shared Function convertLanguageParameter(ByVal key As String) As LanguageCodes

        ' Matching is exact and case-sensitive: "EN", "en-US" or an empty string all fall through
        ' to cUndefined. German "de" has no case here either, so it also becomes cUndefined.
        Select Case key
            Case "cs"
                Return LanguageCodes.cCzech
            Case "da"
                Return LanguageCodes.cDanish
            Case "nl"
                Return LanguageCodes.cDutch
            Case "en"
                Return LanguageCodes.cEnglish
            Case "fi"
                Return LanguageCodes.cFinnish
            Case "fr"
                Return LanguageCodes.cFrench
            Case "it"
                Return LanguageCodes.cItalian
            Case "no"
                Return LanguageCodes.cNorwegian
            Case "pl"
                Return LanguageCodes.cPolish
            Case "pt"
                Return LanguageCodes.cPortuguese
            Case "es"
                Return LanguageCodes.cSpanish
            Case "tr"
                Return LanguageCodes.cTurkish
            Case "ca"
                Return LanguageCodes.cCatalan
            Case "mt"
                Return LanguageCodes.cMaltese
            Case "hr"
                Return LanguageCodes.cCroatian
            Case "et"
                Return LanguageCodes.cEstonian
            Case "hu"
                Return LanguageCodes.cHungarian
            Case "lv"
                Return LanguageCodes.cLatvian
            Case "lt"
                Return LanguageCodes.cLithuanian
            Case "ro"
                Return LanguageCodes.cRomanian
            Case "sk"
                Return LanguageCodes.cSlovak
            Case "sl"
                Return LanguageCodes.cSlovenian
            Case "sv"
                Return LanguageCodes.cSwedish
            Case "cy"
                Return LanguageCodes.cWelsh
            Case "id"
                Return LanguageCodes.cIndonesian
            Case "ms"
                Return LanguageCodes.cMalay
            Case Else
                Return LanguageCodes.cUndefined

        End Select

    End Function

    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <Global.System.Diagnostics.DebuggerHidden()> _
        Get
            ' Builds a new AssemblyInfo on every read, describing the assembly this code runs in.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Global.System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
