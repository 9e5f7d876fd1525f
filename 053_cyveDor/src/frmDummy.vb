Public Class frmDummy

#Region "Events"

    ''' <summary>
    ''' This form only hosts the image list that eImages reads.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

#End Region

End Class
