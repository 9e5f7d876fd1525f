' Hands text to the external RenleFen.exe found in altatecClass.gWAVPfad. The text and the HTML
' flag are stored with altatecClass.WriteReg, the process runs to completion, and the checked text
' is then read back from the same key, defaulting to the input.
Imports System.Diagnostics
Imports brinoFen

Public Class SpellChecker

    Public ReadOnly Property Result As String
        Get
            Return altatecClass.getREG("ResultPN", "-1")
        End Get
    End Property

    Public Function GetSpellCheckedText(ByVal text As String, Optional ByVal useHTML As Boolean = True) As String
        altatecClass.WriteReg("ABCRechtschreibung", text)
        altatecClass.WriteReg("ABCRechtschreibungHTMLJN", IIf(useHTML, 1, 0))
        Using p As New Process()
            Dim path = System.IO.Path.Combine(altatecClass.gWAVPfad, "RenleFen.exe")
            p.StartInfo = New ProcessStartInfo(path)
            p.Start()
            p.WaitForExit()
        End Using
        Return altatecClass.getREG("ABCRechtschreibung", text)
    End Function
End Class
