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
        ' Named by EmailSenden.NET (069); 016 leaves notSet out of its theme list.
        Red
        White
        notSet
        ' Named by Logbuch.NET (028), which leaves it out of its theme list.
        [System]
        ' Named by the comcenter (071: EmailgruppenControl, PersonenauswahlFenster).
        Classic
        Dunkel
        Hell
        Gruen
        Blau
    End Enum
End Namespace
