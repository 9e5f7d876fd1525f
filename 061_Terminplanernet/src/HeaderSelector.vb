' Picks ScheduleView header templates from four assignable properties. DateTime items get a
' week-number template and all other items get a plain header template. The orientation pairing is
' crossed: a vertical view definition gets the horizontal template and any other orientation gets
' the vertical one.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView

Public Class HeaderSelector
    Inherits ScheduleViewDataTemplateSelector
    ''' <summary>
    ''' Any template property left unset makes the selector return Nothing for that case.
    ''' </summary>
    Private m_HorizontalTemplate As DataTemplate
    Public Property HorizontalTemplate As DataTemplate
        Get
            Return Me.m_HorizontalTemplate
        End Get
        Set(ByVal value As DataTemplate)
            Me.m_HorizontalTemplate = value
        End Set
    End Property

    Private m_VerticalTemplate As DataTemplate
    Public Property VerticalTemplate As DataTemplate
        Get
            Return Me.m_VerticalTemplate
        End Get
        Set(ByVal value As DataTemplate)
            Me.m_VerticalTemplate = value
        End Set
    End Property

    Private m_HorizontalWeekNumberTemplate As DataTemplate
    Public Property HorizontalWeekNumberTemplate As DataTemplate
        Get
            Return Me.m_HorizontalWeekNumberTemplate
        End Get
        Set(ByVal value As DataTemplate)
            Me.m_HorizontalWeekNumberTemplate = value
        End Set
    End Property

    Private m_VerticalWeekNumberTemplate As DataTemplate
    Public Property VerticalWeekNumberTemplate As DataTemplate
        Get
            Return Me.m_VerticalWeekNumberTemplate
        End Get
        Set(ByVal value As DataTemplate)
            Me.m_VerticalWeekNumberTemplate = value
        End Set
    End Property

    Public Overrides Function SelectTemplate(item As Object, container As DependencyObject, activeViewDeifinition As ViewDefinitionBase) As DataTemplate
        ' DateTime items are the ones that receive the week-number variant.
        If TypeOf item Is DateTime Then
            If activeViewDeifinition.GetOrientation() = Orientation.Vertical Then
                Return HorizontalWeekNumberTemplate
            Else
                Return VerticalWeekNumberTemplate
            End If
        Else
            ' The same crossed orientation mapping applies to ordinary header items.
            If activeViewDeifinition.GetOrientation() = Orientation.Vertical Then
                Return HorizontalTemplate
            Else
                Return VerticalTemplate
            End If
        End If
    End Function
End Class
