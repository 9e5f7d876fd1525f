''' <summary>
''' Carries a downloader status and an optional exception to GiveProgess and HasFinished handlers.
''' Both values are set only in the constructor, while Counter stays writable so progress text such
''' as "3 / 120" can be attached.
''' </summary>
Public Class GrafikenDownloaderEventArgs
    Inherits EventArgs

    Public Property Status As GrafikenDownloaderStatus
        Get
            Return _status
        End Get
        Private Set(value As GrafikenDownloaderStatus)
            _status = value
        End Set
    End Property
    Private _status As GrafikenDownloaderStatus
    Public Property Ex As Exception
        Get
            Return _ex
        End Get
        Private Set(value As Exception)
            _ex = value
        End Set
    End Property
    Private _ex As Exception

  Public Property Counter As String

  Public Sub New(status As GrafikenDownloaderStatus, Optional ex As Exception = Nothing)
        Me.Status = status
        Me.Ex = ex
    End Sub

End Class
