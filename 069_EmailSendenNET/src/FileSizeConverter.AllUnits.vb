''' <summary>
''' Turns a byte count into text by picking the largest 1024-based unit the count reaches, dividing
''' by that unit, rounding to two decimals and appending the unit's suffix. The final {0:N} format
''' applies the current culture's digit grouping and decimal places.
''' </summary>
Public Class FileSizeConverter


    ' convert number of bytes to a user-friendly string representation
    Public Shared Function ToString(ByVal bytes As Long) As String
        Const K As Long = 1024
        Const MEG As Long = K * K
        Const GIG As Long = MEG * K
        Const TER As Long = GIG * K

        Dim pB As Double
        Dim suffix As String

        ' Cases are tested from the top down, so 3,221,225,472 bytes (3 × 1024³) stops at GIG and
        ' divides to 3 with suffix GB, while any count below 1024, negatives included, falls to
        ' "Byte".
        Select Case bytes
            Case Is >= TER
                pB = bytes / TER
                suffix = "TB"
                Exit Select
            Case Is >= GIG
                pB = bytes / GIG
                suffix = "GB"
                Exit Select
            Case Is >= MEG
                pB = bytes / MEG
                suffix = "MB"
                Exit Select
            Case Is >= K
                pB = bytes / K
                suffix = "kB"
                Exit Select
            Case Else
                pB = bytes
                suffix = "Byte"
                Exit Select
        End Select

        ' "0.##" rounds to at most two decimals; 1536 bytes formats as "1.5".
        Dim Result As Double = pB.ToString("0.##")
        Return String.Format("{0:N} {1}", Result, suffix)
    End Function

End Class
