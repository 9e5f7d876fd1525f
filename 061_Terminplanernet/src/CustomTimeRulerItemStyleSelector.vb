' Chooses time ruler styles: tick lines get the major or minor tick style according to tick type,
' and other ruler items fall back to the base selector.
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports System.Windows
Imports System.Windows.Controls


Public Class CustomTimeRulerItemStyleSelector
    Inherits OrientedTimeRulerItemStyleSelector
    ''' <summary>
    ''' If a style property is never set, Nothing is returned for that tick kind.
    ''' </summary>
    Private m_MinorTickLineStyle As Style
    Public Property MinorTickLineStyle As Style
        Get
            Return Me.m_MinorTickLineStyle
        End Get
        Set(ByVal value As Style)
            Me.m_MinorTickLineStyle = value
        End Set
    End Property

    Private m_MajorTickLineStyle As Style
    Public Property MajorTickLineStyle As Style
        Get
            Return Me.m_MajorTickLineStyle
        End Get
        Set(ByVal value As Style)
            Me.m_MajorTickLineStyle = value
        End Set
    End Property

    Public Overrides Function SelectStyle(item As Object, container As DependencyObject, activeViewDeifinition As ViewDefinitionBase) As Style
        If TypeOf container Is TimeRulerLine Then
            ' Any tick type other than Major gets the minor style.
            If (TryCast(item, Telerik.Windows.Controls.TickData)).Type = TickType.Major Then
                Return MajorTickLineStyle
            Else
                Return MinorTickLineStyle
            End If
        Else
            Return MyBase.SelectStyle(item, container, activeViewDeifinition)
        End If
    End Function
End Class
