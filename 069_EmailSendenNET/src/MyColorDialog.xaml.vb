' Colour picker window that samples whatever screen pixel lies under the mouse. Moving over the
' rainbow canvas keeps copying the hovered colour into Gradient2, the R, G and B rows and
' SelectedColor, until a click there sets blocked and freezes the choice until the mouse enters
' again. A click on the colour canvas samples once. Bindings follow the PropertyChanged events
' because the window is its own DataContext, and the right button ends the dialog with True, the
' left with False.
Imports brinoFen
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

Partial Public Class MyColorDialog
    Inherits Window
    Implements INotifyPropertyChanged

    Private Property _grad1 As Color = Colors.Black

    Property Gradient1() As Color
        Get
            Return _grad1
        End Get
        Set(ByVal value As Color)
            _grad1 = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Gradient1"))
        End Set
    End Property

    Private Property _grad2 As Color = Colors.Violet

    Property Gradient2() As Color
        Get
            Return _grad2
        End Get
        Set(ByVal value As Color)
            _grad2 = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Gradient2"))
        End Set
    End Property

    ''' <summary>
    ''' Each channel starts at 10; Value is a String, so a sampled byte such as 200 is stored as the
    ''' text "200" and read back with CByte.
    ''' </summary>
    Private _r As New RGBElement With {.Name = "R", .Value = 10}
    Private _g As New RGBElement With {.Name = "G", .Value = 10}
    Private _b As New RGBElement With {.Name = "B", .Value = 10}

    Property R() As RGBElement
        Get
            Return _r
        End Get
        Set(ByVal value As RGBElement)
            _r = value
        End Set
    End Property

    Property G() As RGBElement
        Get
            Return _g
        End Get
        Set(ByVal value As RGBElement)
            _g = value
        End Set
    End Property

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
#End Region


    Property B() As RGBElement
        Get
            Return _b
        End Get
        Set(ByVal value As RGBElement)
            _b = value
        End Set
    End Property

    Private _selectedColor As Color

    Property SelectedColor() As Color
        Get
            Return _selectedColor
        End Get
        Set(ByVal value As Color)
            _selectedColor = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SelectedColor"))
        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        DataContext = Me

        ' The list holds the same RGBElement instances as R, G and B, so setting their Value
        ' updates the shown rows through RGBElement's own PropertyChanged.
        rgbBox.ItemsSource = New RGBElement() {R, G, B}
    End Sub

    Private Sub TwoButtonPanel_OnLeftButtonClicked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        DialogResult = False
        Close()
    End Sub

    Private Sub TwoButtonPanel_OnRightButtonClicked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Setting DialogResult on a window opened with ShowDialog also closes it, so no Close call
        ' follows here.
        DialogResult = True
    End Sub
    ''' <summary>
    ''' Reads the screen pixel under the cursor in screen coordinates from
    ''' Forms.Control.MousePosition; the alpha is always 255 because Win32Pixel builds an opaque
    ''' colour.
    ''' </summary>
    Private Function SamplePixelForColor(ByVal can As Canvas) As Color
        Dim mouseLocation As Point = New Point(Forms.Control.MousePosition.X, Forms.Control.MousePosition.Y)
        Dim pixelColor = Win32Pixel.GetPixelColor(mouseLocation.X, mouseLocation.Y)
        Return Color.FromArgb(pixelColor.A, pixelColor.R, pixelColor.G, pixelColor.B)
    End Function
    ''' <summary>
    ''' True after a click on the rainbow canvas; it stops mouse-move sampling so the clicked colour
    ''' stays until rainbowCanvas_MouseEnter clears it.
    ''' </summary>
    Private blocked As Boolean = False

    Private Sub rainbowCanvas_MouseDown(sender As Object, ByVal e As Input.MouseButtonEventArgs)
        blocked = True
    End Sub

    Private Sub colorCanvas_MouseDown(sender As Object, e As Input.MouseButtonEventArgs)
        ' A single sample that sets the channels and SelectedColor but, unlike rainbow tracking,
        ' leaves Gradient2 as it is.
        Dim col = SamplePixelForColor(colorCanvas)
        R.Value = col.R
        G.Value = col.G
        B.Value = col.B

        SelectedColor = Color.FromArgb(col.A, CByte(R.Value), CByte(G.Value), CByte(B.Value))
    End Sub

    Private Sub rainbowCanvas_MouseEnter()
        blocked = False
    End Sub

    Private Sub rainbowCanvas_MouseMove()
        ' While tracking, every move rewrites Gradient2, the channels and SelectedColor, so the
        ' last hovered pixel wins.
        If Not blocked Then
            Dim col = SamplePixelForColor(rainbowCanvas)
            Gradient2 = Color.FromArgb(col.A, col.R, col.G, col.B)
            R.Value = col.R
            G.Value = col.G
            B.Value = col.B

            ' Rebuilt from the channel text, e.g. col.R 200 becomes "200" and CByte turns it back
            ' into 200.
            SelectedColor = Color.FromArgb(col.A, CByte(R.Value), CByte(G.Value), CByte(B.Value))
        End If
    End Sub

    Private Sub panelTitle_MouseDown(sender As Object, e As Input.MouseButtonEventArgs)
        ' DragMove needs the left button held down, so other buttons are ignored.
        If e.ChangedButton = Input.MouseButton.Left Then DragMove()
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click(sender As Object, e As RoutedEventArgs)
        ' Closes without setting DialogResult, like a cancel.
        Close()
    End Sub
End Class

''' <summary>
''' One named channel row for the list; Name and Value raise PropertyChanged so the row refreshes
''' whenever the dialog writes a new value.
''' </summary>
Public Class RGBElement
    Implements INotifyPropertyChanged
    Private _name As String

    Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Name"))
        End Set
    End Property

    Private _value As String

    Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Value"))
        End Set
    End Property

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
#End Region
End Class
