Imports brinoFen.altatecClass

Public Class SearchResult

#Region "Properties"
    Public Property Name As String
    Public Property ResultType As ResultType
    ''' <summary>Number of the record behind the result (module name, ALTATEC, order or offer number).</summary>
    Public Property Nummer As String

    ''' <summary>
    ''' Used as the grouping key, so results group by the enum's Description text.
    ''' </summary>
    Public ReadOnly Property Group() As Object
        Get
            Return GlobalExtensions.GetDescription(Of ResultType)(Me.ResultType)
        End Get
    End Property

    Public ReadOnly Property ImageSource() As String
        Get
            ' Only application results get an icon named after them, so Name must match an icon
            ' file name. All other results share the ALTATEC_CRM icon.
            Select Case Me.ResultType
                Case ResultType.Applications
                    Return String.Format("pack://application:,,,/SelectionMenu;component/Resources/Icons/{0}.png", Me.Name)
                Case Else
                    Return String.Format("pack://application:,,,/SelectionMenu;component/Resources/Icons/{0}.png", TileIcon.ALTATEC_CRM)
            End Select
        End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New(ByVal name As String, ByVal resultType As ResultType, Optional ByVal nummer As String = "")
        Me.Name = name
        Me.ResultType = resultType
        Me.Nummer = nummer
    End Sub
#End Region

End Class
