' Runs EmailSenden.exe from gWAVPfad with the argument V3 and reads the answer under ResultV3,
' defaulting to -1.
Imports brinoFen.altatecClass
Imports System.IO
Public Class FavoritesDirectory

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            Return getREG("ResultV3", "-1")
        End Get
    End Property
#End Region

#Region "Favoritenverzeichnis abrufen über EmailSenden"
    Public Function GetFiles() As Boolean
        '== Aufruf EmailSenden ==
        Dim Argumente As String = "V3"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "EmailSenden.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        ' Reports exactly what IsValueEmpty says about the value, which is read after ShellWait
        ' returns.
        If IsValueEmpty(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
