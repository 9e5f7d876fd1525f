' Rebuilds text from three-digit groups. Each group is reversed, reduced by one and turned into a
' character, so "990" gives Chr(98).
Imports cyveDor.Database
Imports cyveDor.modGlobal

Public Class eUtilities

    Public Function Entschlüsseln(ByVal Wert As String) As String

        Dim lStelle As Long, tlpw As String, tlneu As String = String.Empty

        For lStelle = 1 To Len(Wert) Step 3
            tlpw = Mid(Wert, lStelle, 3)
            tlpw = StrReverse(tlpw)
            tlpw = CStr(CInt(tlpw) - 1)
            tlpw = Chr(CInt(tlpw))
            tlneu = tlneu & tlpw
        Next lStelle
        Return tlneu

    End Function

End Class
