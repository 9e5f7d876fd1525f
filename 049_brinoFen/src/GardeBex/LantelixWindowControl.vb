Namespace GardeBex.LantelixWindow

    Public Enum ScreenMode
        Normal = 0
        Fullscreen = 1
    End Enum

    ''' <summary>
    ''' The frame of the ALTATEC windows: a title bar (text, colour, system buttons) above the
    ''' window's content. Init sets which system buttons the frames of the program show.
    ''' </summary>
    Public Class LantelixWindowControl
        Inherits DockPanel

        Private Shared _systemButtons As SystemButtons = SystemButtons.Minimize Or SystemButtons.MaximizeRestore Or SystemButtons.Close

        ''' <summary>
        ''' Called once at program start: which system buttons (minimize, maximize/restore, close)
        ''' the title bars show.
        ''' </summary>
        Public Shared Sub Init(minimize As Boolean, maximizeRestore As Boolean, close As Boolean)
            _systemButtons = SystemButtons.None
            If minimize Then _systemButtons = _systemButtons Or SystemButtons.Minimize
            If maximizeRestore Then _systemButtons = _systemButtons Or SystemButtons.MaximizeRestore
            If close Then _systemButtons = _systemButtons Or SystemButtons.Close
        End Sub

        Public Shared ReadOnly TitleBarTextProperty As DependencyProperty = DependencyProperty.Register("TitleBarText", GetType(String), GetType(LantelixWindowControl), New PropertyMetadata("", Sub(d, e) CType(d, LantelixWindowControl)._title.Text = CStr(e.NewValue)))
        Public Shared ReadOnly TitleBarColorProperty As DependencyProperty = DependencyProperty.Register("TitleBarColor", GetType(Media.Brush), GetType(LantelixWindowControl), New PropertyMetadata(Nothing, Sub(d, e) CType(d, LantelixWindowControl)._bar.Background = CType(e.NewValue, Media.Brush)))

        Private ReadOnly _bar As New Border With {.Height = 28}
        Private ReadOnly _title As New TextBlock With {.VerticalAlignment = VerticalAlignment.Center, .Margin = New Thickness(6, 0, 6, 0), .FontWeight = FontWeights.Bold}
        Private ReadOnly _buttons As New StackPanel With {.Orientation = Orientation.Horizontal}
        Private _screenMode As ScreenMode = ScreenMode.Normal
        Private _restoreState As WindowState = WindowState.Normal

        ''' <summary>
        ''' The title bar is the first child, docked at the top; the window's content written inside
        ''' the control in XAML follows it and fills the rest.
        ''' </summary>
        Public Sub New()
            Dim barPanel As New DockPanel()
            DockPanel.SetDock(_buttons, Dock.Right)
            barPanel.Children.Add(_buttons)
            barPanel.Children.Add(_title)
            _bar.Child = barPanel
            AddHandler _bar.MouseLeftButtonDown, Sub(s, e) If e.ButtonState = MouseButtonState.Pressed AndAlso Owner IsNot Nothing Then Owner.DragMove()
            AddSystemButton(SystemButtons.Minimize, "_", Sub() Owner.WindowState = WindowState.Minimized)
            AddSystemButton(SystemButtons.MaximizeRestore, "□", Sub() Owner.WindowState = If(Owner.WindowState = WindowState.Maximized, WindowState.Normal, WindowState.Maximized))
            AddSystemButton(SystemButtons.Close, "X", Sub() Owner.Close())
            DockPanel.SetDock(_bar, Dock.Top)
            Children.Add(_bar)
        End Sub

        Private Sub AddSystemButton(kind As SystemButtons, caption As String, action As Action)
            Dim b As New Button With {.Content = caption, .Width = 28, .Margin = New Thickness(1)}
            AddHandler b.Click, Sub() If Owner IsNot Nothing Then action()
            b.Visibility = If((_systemButtons And kind) = kind, Visibility.Visible, Visibility.Collapsed)
            _buttons.Children.Add(b)
        End Sub

        Public Property TitleBarText As String
            Get
                Return CStr(GetValue(TitleBarTextProperty))
            End Get
            Set(value As String)
                SetValue(TitleBarTextProperty, value)
            End Set
        End Property

        Public Property TitleBarColor As Media.Brush
            Get
                Return CType(GetValue(TitleBarColorProperty), Media.Brush)
            End Get
            Set(value As Media.Brush)
                SetValue(TitleBarColorProperty, value)
            End Set
        End Property

        Public ReadOnly Property TitleBarHeight As Double
            Get
                Return _bar.Height
            End Get
        End Property

        ''' <summary>
        ''' The window this frame stands in.
        ''' </summary>
        Public ReadOnly Property Owner As Window
            Get
                Return Window.GetWindow(Me)
            End Get
        End Property

        Public Property ResizeMode As ResizeMode
            Get
                Return If(Owner Is Nothing, ResizeMode.CanResize, Owner.ResizeMode)
            End Get
            Set(value As ResizeMode)
                If Owner IsNot Nothing Then Owner.ResizeMode = value Else AddHandler Loaded, Sub() Owner.ResizeMode = value
            End Set
        End Property

        ''' <summary>
        ''' Fullscreen hides the title bar and maximizes the window; Normal brings both back.
        ''' </summary>
        Public Property ScreenMode As ScreenMode
            Get
                Return _screenMode
            End Get
            Set(value As ScreenMode)
                _screenMode = value
                _bar.Visibility = If(value = ScreenMode.Fullscreen, Visibility.Collapsed, Visibility.Visible)
                If Owner Is Nothing Then Return
                If value = ScreenMode.Fullscreen Then
                    _restoreState = Owner.WindowState
                    Owner.WindowState = WindowState.Maximized
                Else
                    Owner.WindowState = _restoreState
                End If
            End Set
        End Property

        Public Sub Restore()
            If Owner IsNot Nothing Then Owner.WindowState = WindowState.Normal
        End Sub

        ''' <summary>
        ''' Puts the window where it was last closed (WindowHelper, registry key after the window's type).
        ''' </summary>
        Public Sub CreateWindowPositioning()
            If Owner Is Nothing Then Return
            Dim helper As New WindowHelper(Owner, Owner.GetType().Name)
            helper.FensterWiederherstellen()
        End Sub
    End Class

End Namespace
