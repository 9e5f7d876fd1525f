' Runs EmailSenden.exe with the argument FAV and reads the favourite selection back under
' ResultFAV, defaulting to -1.
Imports brinoFen.altatecClass
Imports System.IO
Public Class Favorits

#Region "Public Properties"
    Public ReadOnly Property Result() As String
        Get
            Return getREG("ResultFAV", "-1")
        End Get
    End Property
#End Region

#Region "Favoritenauswahl abrufen über Email_Senden"
    Public Function GetFavorits() As Boolean
        ' Resetting ResultFAV to Leer first keeps a value left from an earlier run from being read
        ' as this run's choice.
        WriteReg("ResultFAV", "Leer")
        '== Aufruf EmailSenden ==
        Dim Argumente As String = "FAV"
        Dim EXE1 As String = Path.Combine(gWAVPfad, "EmailSenden.exe")
        ShellWait(EXE1, Argumente, ProcessWindowStyle.Normal)

        If IsFavValueSet(Result) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
