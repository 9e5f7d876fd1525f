' Runs Wordmodul.exe with the argument 4 to get groups, and reads the answer under WordEGRP,
' defaulting to -1.
Imports brinoFen.altatecClass
Imports System.IO
Public Class Groups

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            Return getREG("WordEGRP", "-1")
        End Get
    End Property
#End Region

#Region "Gruppen abrufen über WordModul"
    Public Function GetGroups() As Boolean
        '== Aufruf WordModul ==
        Dim Argumente As String = "4"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "Wordmodul.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        ' The key is read only after ShellWait returns, and the result is whatever IsValueSet
        ' reports for it.
        If IsValueSet(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
