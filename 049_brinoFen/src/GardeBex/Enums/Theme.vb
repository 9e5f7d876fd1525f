Namespace GardeBex.Enums

    ''' <summary>
    ''' none has the value 0, so an uninitialised Theme field means no theme.
    ''' </summary>
    Public Enum Theme
        none
        dark
        blue
        light
        gray
        green
        navy
        pink
        purple
        undefined
        [default]
        BLACK
        Office2013
        ALTATECLeichtN
        ALTATECLeicht
        ALTATECLight
        ALTATECDark
        ALTATECBlue
        ALTATECThemeGreen
        ALTATECThemeRed
    End Enum
End Namespace
