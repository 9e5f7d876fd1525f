' Runs EmailSenden.exe with the argument V4 and reads the print-copy directory answer under
' ResultV4, defaulting to -1.
Imports brinoFen.altatecClass
Imports System.IO
Public Class PrintCopyDirectory

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            Return getREG("ResultV4", "-1")
        End Get
    End Property
#End Region

#Region "Druckkopieverzeichnis abrufen über EmailSenden"
    Public Function GetFiles() As Boolean
        '== Aufruf EmailSenden ==
        Dim Argumente As String = "V4"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "EmailSenden.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        ' Unlike the V3 lookup, success here is what IsValueSet reports, checked after ShellWait
        ' returns.
        If IsValueSet(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
