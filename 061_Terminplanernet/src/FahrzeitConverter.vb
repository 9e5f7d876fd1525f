' Converts travel-time text of the form "<amount> <unit>" into minutes and formats minutes back
' into such text. Minute, hour and day units come from localized resource strings. Hours carry a
' decimal comma whose digits are hundredths of an hour. The one-argument overload lets code
' outside bindings get an Integer directly.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows

Public Class FahrzeitConverter
    Implements IValueConverter

    ''' <summary>
    ''' Konvertiert ein Fahrzeitstring in eine entsprechende Minutenanzahl
    ''' </summary>
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim strGesamt As String = CType(value, String)
        ' Null text or text without a space yields 0.
        If strGesamt Is Nothing OrElse Not (strGesamt.Contains(" ")) Then Return 0
        ' Only the first two space-separated parts are used: the amount and the unit.
        Dim z1 = strGesamt.Split(Chr(&H20))(0)
        'Zeit als Menge
        Dim z2 = strGesamt.Split(Chr(&H20))(1)

        ' The German abbreviations are mapped to the resource strings so either spelling matches
        ' below.
        z2 = z2.Replace("Min", My.Resources.TerminAnlegenFenster.StringFahrzeitMinute)
        z2 = z2.Replace("Std", My.Resources.TerminAnlegenFenster.StringFahrzeitStunde)
        z2 = z2.Replace("Tag", My.Resources.TerminAnlegenFenster.StringFahrzeitTag)
        z2 = z2.Replace("Tage", My.Resources.TerminAnlegenFenster.StringFahrzeitTage)

        ' A minute unit must be followed by "."; the amount text is returned as is and converted
        ' by the caller.
        If (My.Resources.TerminAnlegenFenster.StringFahrzeitMinute & ".").Equals(z2) Then
            Return z1
        ElseIf (My.Resources.TerminAnlegenFenster.StringFahrzeitStunde & ".").Equals(z2) Then
            'Stunden
            '1,05*60 = 63
            If z1.Contains(",") Then
                ' For example, "2,5" has the one-digit fraction "5", which becomes 50 and gives
                ' 120 + 30 = 150. "1,755" is cut to "75" and gives 60 + 45 = 105.
                Dim Stunden = CInt(z1.Split(",")(0))
                Dim Minuten As Double
                Dim strMinuten As String = z1.Split(",")(1)
                If strMinuten.Length > 2 Then
                    strMinuten = strMinuten.Substring(0, 2)
                End If
                Minuten = CDbl(strMinuten)
                If strMinuten.Length = 1 Then Minuten *= 10 'Wenn 1,5 übergeben und als Minuten möchten ... gibt 15,60 raus.... 25 aus 2,5 das letzte 0 nehmen
                Return CInt(Stunden * 60 + Minuten * 0.6)
            Else
                ' Whole hours, so "2" becomes 120.
                Return CInt(z1) * 60
            End If

        ElseIf z2.Contains(My.Resources.TerminAnlegenFenster.StringFahrzeitTag) Then
            'Tage
            Return CInt(CDbl(z1) * 60 * 24)
        End If
        ' An unrecognized unit yields 0.
        Return 0

    End Function

    Public Function Convert(value As Object) As Integer
        Return CInt(Convert(value, Nothing, Nothing, Nothing))
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        If IsDBNull(value) OrElse String.IsNullOrEmpty(value) Then
            Return "0 Min."
        End If
        Dim MinutenGesamt As Integer = CInt(value)
        ' Exactly 1440 uses the singular day unit. Larger values are divided, so 2880 gives "2"
        ' with the plural unit; the formatting of a fraction follows the current culture.
        If MinutenGesamt = 1440 Then
            Return "1 " & My.Resources.TerminAnlegenFenster.StringFahrzeitTag
        ElseIf MinutenGesamt > 1440 Then
            Return (MinutenGesamt / 1440 & " " & My.Resources.TerminAnlegenFenster.StringFahrzeitTage)
        ElseIf MinutenGesamt < 60 Then
            Return MinutenGesamt & " " & My.Resources.TerminAnlegenFenster.StringFahrzeitMinute & "."
        Else
            ' The division text follows the current culture. With a comma decimal, 100 gives
            ' "1,666…", which is cut to "1,66". Read back, that is 60 + 66 * 0.6 = 99.6, which
            ' CInt rounds to 100. 90 gives "1,5", which reads back as 90.
            Dim value2 = "" & (MinutenGesamt / 60)
            If value2.Contains(",") Then
                Dim split = value2.Split(",")
                Dim splitStunden = CInt(split(0))
                Dim anzMinuten As Integer = split(1).Length
                If split(1).Length > 2 Then
                    anzMinuten = 2
                End If
                Dim splitMinuten = (value2.Split(",")(1)).Substring(0, anzMinuten)
                If String.IsNullOrEmpty(splitMinuten) Then splitMinuten = 0
                Return "" & splitStunden & "," & splitMinuten & " " & My.Resources.TerminAnlegenFenster.StringFahrzeitStunde & "."
            End If
            ' Whole hours, so 120 gives "2" with the hour unit.
            Return value2 & " " & My.Resources.TerminAnlegenFenster.StringFahrzeitStunde & "."
        End If
    End Function

End Class
