Imports brinoFen.altatecClass
Imports System.IO
Public Class DocumentsManagement

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            ' Yields an empty string when ResultV6 is missing.
            Return getREG("ResultV6", "")
        End Get
    End Property
#End Region

#Region "Dokumente abrufen über EmailSenden"
    Public Function GetFiles(ByVal altatecNumber As String) As Boolean

        ' The ALTATEC number goes through the registry, because the module only gets "V6" on its
        ' command line.
        WriteReg("V6ALTATECNummer", altatecNumber)
        '== Aufruf EmailSenden ==
        Dim Argumente As String = "V6"
        Dim EXE As String = Path.Combine(gWAVPfad, "EmailSenden.exe")
        ShellWait(EXE, Argumente, ProcessWindowStyle.Normal)

        If IsValueEmpty(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
