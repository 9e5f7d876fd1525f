Namespace GardeBex

    ''' <summary>
    ''' The command button of the ALTATEC windows: a WPF Button showing an icon and a text. 040's
    ''' GardeBex.LantelixCommandButtonWithIcon is a UserControl whose Content is its own inner button
    ''' and whose Icon is an enum; callers here set Content, Command and an Icon that is a picture,
    ''' a path or an element, so this one is a Button. The icon is taken from Icon, IconPath or
    ''' LantelixIcon (a picture of the brinoFen Images resources), the text from Text, Label or Value.
    ''' </summary>
    Public Class LantelixCommandButtonWithIcon
        Inherits Button

        Public Shared ReadOnly TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(Nothing, AddressOf Refresh))
        Public Shared ReadOnly LabelProperty As DependencyProperty = DependencyProperty.Register("Label", GetType(String), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(Nothing, AddressOf Refresh))
        Public Shared ReadOnly ValueProperty As DependencyProperty = DependencyProperty.Register("Value", GetType(String), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(Nothing, AddressOf Refresh))
        Public Shared ReadOnly IconProperty As DependencyProperty = DependencyProperty.Register("Icon", GetType(Object), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(Nothing, AddressOf Refresh))
        Public Shared ReadOnly IconPathProperty As DependencyProperty = DependencyProperty.Register("IconPath", GetType(String), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(Nothing, AddressOf Refresh))
        Public Shared ReadOnly LantelixIconProperty As DependencyProperty = DependencyProperty.Register("LantelixIcon", GetType(String), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(Nothing, AddressOf Refresh))
        Public Shared ReadOnly ShowIconProperty As DependencyProperty = DependencyProperty.Register("ShowIcon", GetType(Boolean), GetType(LantelixCommandButtonWithIcon), New PropertyMetadata(True, AddressOf Refresh))
        Public Shared ReadOnly PanelToolTipProperty As DependencyProperty = DependencyProperty.Register("PanelToolTip", GetType(Object), GetType(LantelixCommandButtonWithIcon))
        Public Shared ReadOnly DataProperty As DependencyProperty = DependencyProperty.Register("Data", GetType(Object), GetType(LantelixCommandButtonWithIcon))

        Public Property Text As String
            Get
                Return CStr(GetValue(TextProperty))
            End Get
            Set(value As String)
                SetValue(TextProperty, value)
            End Set
        End Property

        Public Property Label As String
            Get
                Return CStr(GetValue(LabelProperty))
            End Get
            Set(value As String)
                SetValue(LabelProperty, value)
            End Set
        End Property

        Public Property Value As String
            Get
                Return CStr(GetValue(ValueProperty))
            End Get
            Set(value As String)
                SetValue(ValueProperty, value)
            End Set
        End Property

        ''' <summary>
        ''' A picture (ImageSource), a path or pack URI, an Enums.Icons member or any element.
        ''' </summary>
        Public Property Icon As Object
            Get
                Return GetValue(IconProperty)
            End Get
            Set(value As Object)
                SetValue(IconProperty, value)
            End Set
        End Property

        Public Property IconPath As String
            Get
                Return CStr(GetValue(IconPathProperty))
            End Get
            Set(value As String)
                SetValue(IconPathProperty, value)
            End Set
        End Property

        Public Property LantelixIcon As String
            Get
                Return CStr(GetValue(LantelixIconProperty))
            End Get
            Set(value As String)
                SetValue(LantelixIconProperty, value)
            End Set
        End Property

        Public Property ShowIcon As Boolean
            Get
                Return CBool(GetValue(ShowIconProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowIconProperty, value)
            End Set
        End Property

        Public Property PanelToolTip As Object
            Get
                Return GetValue(PanelToolTipProperty)
            End Get
            Set(value As Object)
                SetValue(PanelToolTipProperty, value)
            End Set
        End Property

        ''' <summary>
        ''' Free data of the caller (often bound), as Tag.
        ''' </summary>
        Public Property Data As Object
            Get
                Return GetValue(DataProperty)
            End Get
            Set(value As Object)
                SetValue(DataProperty, value)
            End Set
        End Property

        ' Set in XAML by some windows; kept for them, the layout of a WPF button does not need them.
        Public Property AutoSize As Boolean = True
        Public Property VerticalSizing As String
        Public Property KeepMouseDownColor As Boolean
        Public Property Typ As String
        Public Property Size As System.Windows.Size
        Public Property TextButtonE As String
        Public Property TextButtonW As String
        Public Property IconE As Object
        Public Property IconW As Object
        Public Property TooltipE As Object

        Private _ownContent As Boolean

        Private Shared Sub Refresh(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            CType(d, LantelixCommandButtonWithIcon).BuildContent()
        End Sub

        ''' <summary>
        ''' Content set by the caller stays; otherwise the button shows its icon and text.
        ''' </summary>
        Private Sub BuildContent()
            If Content IsNot Nothing AndAlso Not _ownContent Then Return
            Dim caption = If(Not String.IsNullOrEmpty(Text), Text, If(Not String.IsNullOrEmpty(Label), Label, Value))
            Dim panel As New StackPanel With {.Orientation = Orientation.Horizontal}
            Dim picture = IconElement()
            If ShowIcon AndAlso picture IsNot Nothing Then panel.Children.Add(picture)
            If Not String.IsNullOrEmpty(caption) Then panel.Children.Add(New TextBlock With {.Text = caption, .VerticalAlignment = VerticalAlignment.Center, .Margin = New Thickness(3, 0, 3, 0)})
            Content = panel
            _ownContent = True
        End Sub

        Private Function IconElement() As UIElement
            Dim source As Object = If(Icon, If(CObj(IconPath), If(String.IsNullOrEmpty(LantelixIcon), Nothing, CObj("/brinoFen;component/Images/" & LantelixIcon & ".png"))))
            If source Is Nothing Then Return Nothing
            If TypeOf source Is UIElement Then Return CType(source, UIElement)
            If TypeOf source Is Enums.Icons Then source = "/brinoFen;component/Images/" & source.ToString() & ".png"
            Dim picture As Media.ImageSource = TryCast(source, Media.ImageSource)
            If picture Is Nothing Then
                Try
                    picture = New BitmapImage(New Uri(source.ToString(), UriKind.RelativeOrAbsolute))
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
            Return New Image With {.Source = picture, .Width = 16, .Height = 16}
        End Function
    End Class

End Namespace
