''' <summary>
''' The languages TranslationWindow offers; Application.convertLanguageParameter turns the codes
''' handed over in the settings into these. cUndefined is what "de" becomes: the program's own
''' language, German.
''' </summary>
Public Enum LanguageCodes
    cUndefined = 0
    cCzech
    cDanish
    cDutch
    cEnglish
    cFinnish
    cFrench
    cItalian
    cNorwegian
    cPolish
    cPortuguese
    cSpanish
    cTurkish
    cCatalan
    cMaltese
    cCroatian
    cEstonian
    cHungarian
    cLatvian
    cLithuanian
    cRomanian
    cSlovak
    cSlovenian
    cSwedish
    cWelsh
    cIndonesian
    cMalay
End Enum

''' <summary>One entry of the language combo boxes.</summary>
Public Class Sprache
    Public Property Code As LanguageCodes
    Public Property Name As String

    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>The language code the translator service takes ("en", "de", ...).</summary>
    Public Shared Function Kuerzel(ByVal code As LanguageCodes) As String
        For Each k As String In {"cs", "da", "nl", "en", "fi", "fr", "it", "no", "pl", "pt", "es", "tr", "ca", "mt", "hr", "et", "hu", "lv", "lt", "ro", "sk", "sl", "sv", "cy", "id", "ms"}
            If Application.convertLanguageParameter(k) = code Then Return k
        Next
        Return "de"
    End Function
End Class

''' <summary>All languages for the combo boxes (Source).</summary>
Public Class SprachContainer
    Public Property Source As New List(Of Sprache) From {
        New Sprache With {.Code = LanguageCodes.cUndefined, .Name = "Deutsch"},
        New Sprache With {.Code = LanguageCodes.cEnglish, .Name = "Englisch"},
        New Sprache With {.Code = LanguageCodes.cFrench, .Name = "Französisch"},
        New Sprache With {.Code = LanguageCodes.cItalian, .Name = "Italienisch"},
        New Sprache With {.Code = LanguageCodes.cSpanish, .Name = "Spanisch"},
        New Sprache With {.Code = LanguageCodes.cPortuguese, .Name = "Portugiesisch"},
        New Sprache With {.Code = LanguageCodes.cDutch, .Name = "Niederländisch"},
        New Sprache With {.Code = LanguageCodes.cDanish, .Name = "Dänisch"},
        New Sprache With {.Code = LanguageCodes.cSwedish, .Name = "Schwedisch"},
        New Sprache With {.Code = LanguageCodes.cNorwegian, .Name = "Norwegisch"},
        New Sprache With {.Code = LanguageCodes.cFinnish, .Name = "Finnisch"},
        New Sprache With {.Code = LanguageCodes.cPolish, .Name = "Polnisch"},
        New Sprache With {.Code = LanguageCodes.cCzech, .Name = "Tschechisch"},
        New Sprache With {.Code = LanguageCodes.cSlovak, .Name = "Slowakisch"},
        New Sprache With {.Code = LanguageCodes.cSlovenian, .Name = "Slowenisch"},
        New Sprache With {.Code = LanguageCodes.cCroatian, .Name = "Kroatisch"},
        New Sprache With {.Code = LanguageCodes.cHungarian, .Name = "Ungarisch"},
        New Sprache With {.Code = LanguageCodes.cRomanian, .Name = "Rumänisch"},
        New Sprache With {.Code = LanguageCodes.cEstonian, .Name = "Estnisch"},
        New Sprache With {.Code = LanguageCodes.cLatvian, .Name = "Lettisch"},
        New Sprache With {.Code = LanguageCodes.cLithuanian, .Name = "Litauisch"},
        New Sprache With {.Code = LanguageCodes.cTurkish, .Name = "Türkisch"},
        New Sprache With {.Code = LanguageCodes.cCatalan, .Name = "Katalanisch"},
        New Sprache With {.Code = LanguageCodes.cMaltese, .Name = "Maltesisch"},
        New Sprache With {.Code = LanguageCodes.cWelsh, .Name = "Walisisch"},
        New Sprache With {.Code = LanguageCodes.cIndonesian, .Name = "Indonesisch"},
        New Sprache With {.Code = LanguageCodes.cMalay, .Name = "Malaiisch"}
    }
End Class
