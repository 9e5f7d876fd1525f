' Floats a window holding an HTML editor exactly over a placement element of another window, and
' follows that element as its window moves or the element resizes. Alignment converts the
' element's offset and size from device-independent units to physical pixels, then to screen
' coordinates, for a Win32 MoveWindow call. The window attaches to its owner and is shown only
' once the owner is visible.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Interop
Imports EmailSenden.NET.WindowHandle
Imports brinoFen
Imports brinoFen.GardeBex

Public Class WebBrowserOverlayWindow
    Inherits Window
    Private _Owner As Window
    Private _PlacementTarget As FrameworkElement
    Private _Window As Window

    Public ReadOnly Property Editor As LantelixHTMLEditor
        Get
            Return kheEditor
        End Get
    End Property
#Region "Groundwork"
    Public Sub New(ByVal window As Window, ByVal placementTarget As FrameworkElement)

        InitializeComponent()

        _Window = window

        _PlacementTarget = placementTarget
        ' The owner is the window that contains placementTarget, not the window argument.
        _Owner = Window.GetWindow(placementTarget)

        AddHandler _Owner.LocationChanged, AddressOf Owner_OnSizeLocationChanged
        AddHandler _PlacementTarget.SizeChanged, AddressOf Owner_OnSizeLocationChanged

        ' WPF refuses an Owner that has never been shown, so attaching and showing wait for
        ' IsVisibleChanged while the owner is hidden.
        If _Owner.IsVisible Then
            Me.Owner = _Owner
            Show()
        Else
            AddHandler _Owner.IsVisibleChanged, AddressOf Owner_IsVisibleChanged
        End If

    End Sub
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        MyBase.OnClosing(e)
        If e.Cancel = False Then
            'Window has not closed yet - window will close after this OnClosing. When window closes, Owner window will close as well
            Dispatcher.BeginInvoke(New Action(Sub() Owner.Close()))
        End If
    End Sub

    Public Sub RepositioningOverlay()
        Owner_OnSizeLocationChanged()
    End Sub

    Private Sub Owner_OnSizeLocationChanged()
        ' Me.Owner stays Nothing until then, so move and resize events that arrive earlier are
        ' ignored.
        If Owner Is Nothing Then
            Return
        End If

        Dim p As System.Windows.Point = _PlacementTarget.TranslatePoint(New System.Windows.Point(), Owner)
        Dim size As System.Windows.Point = New System.Windows.Point(_PlacementTarget.ActualWidth, _PlacementTarget.ActualHeight)
        Dim ownerSource As HwndSource = PresentationSource.FromVisual(Owner)
        With ownerSource.CompositionTarget
            p = .TransformToDevice.Transform(p)
            size = .TransformToDevice.Transform(size)
        End With

        Dim pScreen As WindowHandle.POINT = New WindowHandle.POINT(p)

        ClientToScreen(ownerSource.Handle, pScreen)

        Dim sizeS As WindowHandle.POINT = New WindowHandle.POINT(size)

        hwnd = HwndSource.FromVisual(Me)
        ' The final True asks Windows to repaint the moved window.
        MoveWindow(hwnd.Handle, pScreen.X, pScreen.Y, sizeS.X, sizeS.Y, True)
    End Sub

    Dim hwnd As HwndSource

    Private Sub Owner_IsVisibleChanged()
        If _Owner.IsVisible Then
            Me.Owner = _Owner
            Show()
        End If
    End Sub

#End Region
End Class
