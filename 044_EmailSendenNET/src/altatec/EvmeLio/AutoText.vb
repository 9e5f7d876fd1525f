' Runs Wordmodul.exe with the argument AT to fetch AutoText and reads the answer under ResultAT,
' defaulting to -1.
Imports brinoFen.altatecClass
Imports System.IO
Namespace altatec.EvmeLio
Public Class AutoText

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            Return getREG("ResultAT", "-1")
        End Get
    End Property
#End Region

#Region "AutoText abrufen über WordModul"
    Public Function GetAutoText() As Boolean
        '== Aufruf WordModul ==
        Dim Argumente As String = "AT"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "Wordmodul.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        ' The value is read after ShellWait returns, and success is whatever IsValueSet reports
        ' for it.
        If IsValueSet(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
End Namespace
