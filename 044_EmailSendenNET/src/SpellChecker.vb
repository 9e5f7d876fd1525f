Public Class SpellChecker
    Public Function GetSpellCheckedText(ByVal text As String, Optional ByVal useHTML As Boolean = True) As String
        ' The checker is a separate program that gets the text and the HTML flag through the
        ' registry and writes its result back there.
        brinoFen.altatecClass.WriteReg("ABCRechtschreibung", text)
        brinoFen.altatecClass.WriteReg("ABCRechtschreibungHTMLJN", IIf(useHTML = True, 1, 0))
        Dim prozess As New Process()
        Dim strPath As String = System.IO.Path.Combine(brinoFen.altatecClass.gWAVPfad, "RenleFen.exe")
        prozess.StartInfo = New ProcessStartInfo(strPath)
        prozess.Start()
        ' Blocks the calling thread until the checker exits, so the read below sees its result.
        prozess.WaitForExit()
        prozess.Dispose()
        Return brinoFen.altatecClass.getREG("ABCRechtschreibung", text)
    End Function
    ReadOnly Property Result As String
        Get
            Return brinoFen.altatecClass.getREG("ResultPN", "-1")
        End Get
    End Property
End Class
