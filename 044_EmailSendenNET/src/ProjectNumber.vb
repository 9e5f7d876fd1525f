' Runs EmailSenden.exe with the argument PN and reads the project number under ResultPN,
' defaulting to -1.
Imports brinoFen.altatecClass
Imports System.IO
Public Class ProjectNumber
    Public ReadOnly Property Result() As String
        Get
            Return getREG("ResultPN", "-1")
        End Get
    End Property

#Region "Daten löschen"
    Public Sub Clear()
        ' GetProjectNumber does not clear the key itself, so a caller that wants a fresh answer
        ' calls Clear first.
        WriteReg("ResultPN", "")
    End Sub
#End Region

    Public Function GetProjectNumber() As Boolean
        '== Aufruf EmailSenden ==
        Dim Argumente As String = "PN"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "EmailSenden.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        If IsValueEmpty(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
