' Runs AltatecInfo.exe from gWAVPfad and exposes the entries it returns under EMAIL_Anhang_InfoDB,
' defaulting to an empty string rather than -1.
Imports brinoFen.altatecClass
Imports System.IO
Public Class InfoDB

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            Return getREG("EMAIL_Anhang_InfoDB", "")
        End Get
    End Property
#End Region

#Region "ALTATEC-Infodatenbank abrufen über AltatecInfo"
    ''' <summary>
    ''' Starts AltatecInfo with "suche"; the chosen entries come back under EMAIL_Anhang_InfoDB.
    ''' </summary>
    Public Function GetFiles() As Boolean
        '== Aufruf AltatecInfo ==
        Dim Argumente As String = "suche"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "AltatecInfo.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        ' Result is read after ShellWait returns, and the method reports exactly what IsValueEmpty
        ' says about it.
        If IsValueEmpty(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
