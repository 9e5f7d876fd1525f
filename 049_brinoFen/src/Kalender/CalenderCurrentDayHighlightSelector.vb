' Picks the calendar day-button template by comparing each button's date with today's date, and
' exposes two theme-dependent brushes for marking the current day. Both brushes are recomputed
' from LantelixThemeManager.Theme on every read, so they follow a theme switch. The class also
' carries a SelectedTemplate property that notifies listeners when it is set.
Imports System.Windows.Controls
Imports Telerik.Windows.Controls.Calendar
Imports brinoFen.GardeBex

Namespace Kalender
Public Class CalenderCurrentDayHighlightSelector
    Inherits DataTemplateSelector
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Dark and light themes get plain white. Every other theme gets the AltatecFarben.EMISFC
    ''' brush.
    ''' </summary>
    Public Shared ReadOnly Property TodayForegroundHighlight As System.Windows.Media.Brush
        Get
            Dim returnValue As System.Windows.Media.Brush

            Select Case LantelixThemeManager.Theme
                Case Enums.Theme.dark, Enums.Theme.light
                    returnValue = System.Windows.Media.Brushes.White
                Case Else
                    returnValue = AltatecFarben.EMISFC
            End Select

            Return returnValue
        End Get
    End Property

    ''' <summary>
    ''' Dark and light themes get light gray. The blue theme and any other theme both get
    ''' AltatecFarben.EMISTBCGelb.
    ''' </summary>
    Public Shared ReadOnly Property TodayAppointmentForeground As System.Windows.Media.Brush
        Get
            Dim returnValue As System.Windows.Media.Brush

            Select Case LantelixThemeManager.Theme
                Case Enums.Theme.dark, Enums.Theme.light
                    returnValue = System.Windows.Media.Brushes.LightGray
                Case Enums.Theme.blue
                    returnValue = AltatecFarben.EMISTBCGelb
                Case Else
                    returnValue = AltatecFarben.EMISTBCGelb
            End Select

            Return returnValue
        End Get
    End Property

    Public Overrides Function SelectTemplate(item As Object, container As System.Windows.DependencyObject) As System.Windows.DataTemplate
        Dim buttonContent As CalendarButtonContent = TryCast(item, CalendarButtonContent)

        ' Date.Now.Date drops the time of day. So a button dated today matches at any hour, and
        ' every other date falls through to DefaultTemplate.
        If Date.Now.Date = buttonContent.Date Then
            Return TodayTemplate
        Else
            Return DefaultTemplate
        End If
    End Function

    ''' <summary>
    ''' Both templates are plain auto-properties that are normally set from XAML. If a template is
    ''' not assigned, SelectTemplate returns Nothing for that case.
    ''' </summary>
    Public Property DefaultTemplate As System.Windows.DataTemplate
    Public Property TodayTemplate As System.Windows.DataTemplate


    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property SelectedTemplate As System.Windows.DataTemplate
        Get
            Return _selectedTemplate
        End Get
        Set(ByVal value As System.Windows.DataTemplate)
            _selectedTemplate = value
            ' The event is raised on every assignment, even when the same template is assigned
            ' again.
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("SelectedTemplate"))
        End Set
    End Property
    Private _selectedTemplate As System.Windows.DataTemplate
End Class
End Namespace
