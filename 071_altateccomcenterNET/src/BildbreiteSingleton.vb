' Keeps a single, process-wide image width value. The shared Breite property lazily creates the
' one private instance and forwards reads and writes to its BildBreite. BildBreite loads the value
' from the registry key comcenterBildbreite on first read, writes every change back, and raises
' PropertyChanged.
Imports System.ComponentModel
Imports brinoFen.altatecClass

Public Class BildbreiteSingleton
    Implements INotifyPropertyChanged
    Private Shared _instance As BildbreiteSingleton
    Private Sub New()
    End Sub
    Private instantiated As Boolean = False

    Public Shared Property Breite As Double
        Get
            ' The instance is created on first access through Breite.
            If _instance Is Nothing Then
                _instance = New BildbreiteSingleton
            End If
            Return _instance.BildBreite
        End Get
        Set(value As Double)
            ' The setter creates the instance the same way as the getter, so a write before any
            ' read still goes through the single instance.
            If _instance Is Nothing Then
                _instance = New BildbreiteSingleton
            End If
            _instance.BildBreite = value
        End Set
    End Property

    ''' <summary>
    ''' -1 marks "not loaded yet", so setting -1 explicitly makes the next read load from the
    ''' registry again.
    ''' </summary>
    Private _bildBreite As Double = -1
    Public Property BildBreite As Double
        Get
            Try
                If _bildBreite = -1 Then
                    Dim BildBreiteReg As String = getREG("comcenterBildbreite", "-2")
                    ' "-2" is the default passed to getREG; a result of "-2" or any non-numeric
                    ' text falls back to 40. For example, "abc" gives 40 and "55" gives 55. If
                    ' loading throws, the error is logged and the current value, possibly -1, is
                    ' returned.
                    If IsNumeric(BildBreiteReg) AndAlso CDbl(BildBreiteReg) <> -2 Then
                        _bildBreite = CDbl(BildBreiteReg)
                    Else
                        _bildBreite = 40
                    End If
                End If
            Catch ex As Exception
                WriteErrLog(ex, "BildBreite", "")
            End Try

            Return _bildBreite
        End Get
        Set(value As Double)

            Try
                _bildBreite = value
                WriteReg("comcenterBildbreite", value)
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BildBreite"))
            Catch ex As Exception
                WriteErrLog(ex, "BildBreite", "")
            End Try
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
End Class
