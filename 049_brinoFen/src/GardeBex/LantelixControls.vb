Namespace GardeBex

    ''' <summary>
    ''' A TextBlock whose text is set as Value.
    ''' </summary>
    Public Class LantelixTextBlock
        Inherits TextBlock

        Public Shared ReadOnly ValueProperty As DependencyProperty = DependencyProperty.Register("Value", GetType(String), GetType(LantelixTextBlock), New PropertyMetadata(Nothing, Sub(d, e) CType(d, LantelixTextBlock).Text = CStr(e.NewValue)))

        Public Property Value As String
            Get
                Return CStr(GetValue(ValueProperty))
            End Get
            Set(value As String)
                SetValue(ValueProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A CheckBox with its caption as Value. FullCheck is its checked state; LantelixCheckMode is
    ''' the theme it is drawn for.
    ''' </summary>
    Public Class LantelixCheckBox
        Inherits CheckBox

        Public Shared ReadOnly ValueProperty As DependencyProperty = DependencyProperty.Register("Value", GetType(String), GetType(LantelixCheckBox), New PropertyMetadata(Nothing, Sub(d, e) CType(d, LantelixCheckBox).Content = e.NewValue))

        Public Property Value As String
            Get
                Return CStr(GetValue(ValueProperty))
            End Get
            Set(value As String)
                SetValue(ValueProperty, value)
            End Set
        End Property

        Public Property FullCheck As Boolean
            Get
                Return IsChecked.GetValueOrDefault()
            End Get
            Set(value As Boolean)
                IsChecked = value
            End Set
        End Property

        Public Property LantelixCheckMode As Enums.Theme
    End Class

    ''' <summary>
    ''' A caption (Label) beside one control (InnerControl); IsActive enables the control.
    ''' </summary>
    Public Class LabeledControl
        Inherits DockPanel

        Private ReadOnly _label As New Label With {.VerticalAlignment = VerticalAlignment.Center}
        Private _inner As UIElement

        Public Sub New()
            DockPanel.SetDock(_label, Dock.Left)
            Children.Add(_label)
        End Sub

        Public Property Label As String
            Get
                Return CStr(_label.Content)
            End Get
            Set(value As String)
                _label.Content = value
            End Set
        End Property

        Public Property InnerControl As UIElement
            Get
                Return _inner
            End Get
            Set(value As UIElement)
                If _inner IsNot Nothing Then Children.Remove(_inner)
                _inner = value
                If value IsNot Nothing Then Children.Add(value)
            End Set
        End Property

        Public Property IsActive As Boolean
            Get
                Return IsEnabled
            End Get
            Set(value As Boolean)
                IsEnabled = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A framed area (a WPF Border around its Content).
    ''' </summary>
    <Markup.ContentProperty("Content")>
    Public Class LantelixFrame
        Inherits Border

        Public Sub New()
            BorderThickness = New Thickness(1)
            BorderBrush = Media.Brushes.Gray
            Padding = New Thickness(2)
        End Sub

        Public Property Content As UIElement
            Get
                Return Child
            End Get
            Set(value As UIElement)
                Child = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The quick access bar above a ribbon: a horizontal tool bar.
    ''' </summary>
    Public Class LantelixQuickBar
        Inherits ToolBar
    End Class

    ''' <summary>
    ''' A Popup used for the editor's context menu and overlays.
    ''' </summary>
    Public Class BetterPopup
        Inherits Primitives.Popup
    End Class

End Namespace
