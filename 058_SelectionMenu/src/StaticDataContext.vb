''' <summary>
''' Holds one shared ComCenterLiveTile and one shared ResubmissionLiveTile for the whole
''' application, each created on the first read of its property; the setters replace the instance,
''' and assigning Nothing makes the next read create a fresh one.
''' </summary>
Public Class StaticDataContext
    Private Shared _ComCenter As ComCenterLiveTile
    Public Shared Property ComCenter() As ComCenterLiveTile
        Get
            If _ComCenter Is Nothing Then
                _ComCenter = New ComCenterLiveTile()
            End If
            Return _ComCenter
        End Get
        Set(value As ComCenterLiveTile)
            _ComCenter = value
        End Set
    End Property

    Private Shared _Resubmission As ResubmissionLiveTile
    Public Shared Property Resubmission() As ResubmissionLiveTile
        Get
            If _Resubmission Is Nothing Then
                _Resubmission = New ResubmissionLiveTile()
            End If
            Return _Resubmission
        End Get
        Set(value As ResubmissionLiveTile)
            _Resubmission = value
        End Set
    End Property
End Class
