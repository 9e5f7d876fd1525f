' Werte für SQL-Text, der durch Verkettung gebaut wird: unabhängig von der Kultur des Threads.
Friend Module SqlWerte

    ' Datum/Zeit als Text, den MySQL liest (yyyy-MM-dd HH:mm:ss).
    Friend Function SqlDatum(ByVal Wert As Date) As String
        Return Wert.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Zahl mit Punkt als Dezimaltrenner und ohne Tausendertrennzeichen.
    Friend Function SqlZahl(ByVal Wert As Double) As String
        Return Wert.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
