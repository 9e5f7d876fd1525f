' Builds a WPF button whose face holds an image and a label, and re-raises the click handled in
' ButtonControl_Click as its own Click event. Setting ButtonType sets the control size and the
' image size together through setSizes, and the constructor starts every instance as Small with
' the image docked left. Setting Icon looks for an image resource named after the icon value,
' trying each FileType name as the extension, and loads the first one found. ImageSource,
' ImageHeight, ImageWidth, ImageDock and Text read and write the inner image and label directly,
' so they need InitializeComponent to have run first.
Option Strict On
Option Explicit On

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Public Class LantelixCommandButtonWithIcon
    ''' <summary>
    ''' Raised with the sender and arguments that ButtonControl_Click received, so a handler sees
    ''' the inner element as sender, not this control.
    ''' </summary>
    Public Event Click(ByVal sender As Object, ByVal e As RoutedEventArgs)

    Private _ButtonType As Enums.ButtonType
    Private _Icon As Enums.Icons

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.ButtonType = Enums.ButtonType.Small
        ' Sets the attached DockPanel.Dock value on the image, which only changes layout when the
        ' image's parent is a DockPanel.
        Me.ImageDock = Dock.Left

    End Sub

    ''' <summary>
    ''' A width of Double.NaN means automatic size in WPF, so the text variants grow with their
    ''' label while the height stays fixed.
    ''' </summary>
    Private Sub setSizes(ByVal height As Double, ByVal width As Double, ByVal imageHeight As Double, ByVal imageWidth As Double)

        Me.Height = height
        Me.Width = width

        Me.ImageHeight = imageHeight
        Me.ImageWidth = imageWidth

    End Sub

    Public Property ButtonType As Enums.ButtonType
        Get
            Return _ButtonType
        End Get
        Set(ByVal value As Enums.ButtonType)

            _ButtonType = value

            ' A value that matches none of these cases is still stored in _ButtonType, but the
            ' current sizes stay as they were.
            Select Case value

                Case Enums.ButtonType.Small

                    setSizes(25, 25, 16, 16)

                Case Enums.ButtonType.Tall

                    setSizes(41, 41, 37, 37)

                Case Enums.ButtonType.SmallWithText

                    ' Example: SmallWithText gives height 25, automatic width and a 16 by 16
                    ' image, while TallWithText gives height 41 with a 31 by 31 image instead of
                    ' Tall's 37 by 37.
                    setSizes(25, Double.NaN, 16, 16)

                Case Enums.ButtonType.TallWithText

                    setSizes(41, Double.NaN, 31, 31)

            End Select
        End Set
    End Property

    Public Property Icon() As Enums.Icons
        Get
            Return _Icon
        End Get
        Set(ByVal value As Enums.Icons)

            _Icon = value

            Dim path As String
            Dim pack As String

            ' The FileType names are tried in declaration order, and Exit For stops at the first
            ' path that exists as a resource. If none exists, the image keeps its previous source.
            For Each fileType In [Enum].GetNames(GetType(Enums.FileType))

                path = String.Format("Ctrls/Images/{0}.{1}", value, fileType)

                If (ResourceManager.Exists(path)) Then

                    ' The pack URI names the GardeBex assembly, so icons must be compiled as
                    ' resources into that assembly.
                    pack = "pack://application:,,,/GardeBex;component/Ctrls/Images/{0}.{1}"
                    pack = String.Format(pack, value, fileType)
                    Me.ImageControl.Source = New BitmapImage(New Uri(pack))
                    Exit For
                End If
            Next

        End Set
    End Property

    Private ReadOnly Property Image() As System.Windows.Controls.Image
        Get
            Return Me.ImageControl
        End Get
    End Property

    Public Property ImageHeight As Double
        Get
            Return Me.ImageControl.Height
        End Get
        Set(value As Double)
            Me.ImageControl.Height = value
        End Set
    End Property

    Public Property ImageWidth As Double
        Get
            Return Me.ImageControl.Width
        End Get
        Set(value As Double)
            Me.ImageControl.Width = value
        End Set
    End Property

    Public Property ImageSource As String
        Get

            If Not ImageControl Is Nothing And Not Me.ImageControl.Source Is Nothing Then
                ' Returns the source's string form, and an empty string when no image is set.
                Return Me.ImageControl.Source.ToString
            End If

            Return String.Empty

        End Get
        Set(value As String)

            ' The value must be an absolute URI. New Uri throws on a relative or malformed string,
            ' and the current image is left unchanged in that case.
            Dim bmp As New BitmapImage(New Uri(value))
            Me.ImageControl.Source = bmp

        End Set
    End Property

    Public Property ImageDock As Dock
        Get
            Return DockPanel.GetDock(Me.ImageControl)
        End Get
        Set(value As Dock)
            DockPanel.SetDock(Me.ImageControl, value)
        End Set
    End Property

    Private ReadOnly Property Label() As Label
        Get
            Return Me.LabelControl
        End Get
    End Property

    Public Property Text() As String
        Get
            ' CStr of Nothing gives Nothing, so Text returns Nothing until it has been set.
            Return CStr(Me.LabelControl.Content)
        End Get
        Set(ByVal value As String)
            Me.LabelControl.Content = value

        End Set
    End Property

    Private Sub ButtonControl_Click(sender As Object, e As RoutedEventArgs)
        RaiseEvent Click(sender, e)
    End Sub
End Class
