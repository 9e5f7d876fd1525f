' Wraps a WPF PasswordBox named altatecTextfeld in a user control that exposes its settings as
' dependency properties and makes itself its own DataContext. Enum settings are stored as they are
' and turned into brushes when read: TextBoxBackground holds an altatecBackground value, and the
' computed GetBackgroundColor maps it to an altatecStyles brush. GetBackgroundColor,
' TitleForeground and PasswortFeld are plain CLR properties, so their changes are announced
' through INotifyPropertyChanged rather than by the dependency property system. Focus changes on
' the inner field are raised again as the control's own TextBoxGotFocus and TextBoxLostFocus
' events.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class altatecPasswordBox
    Implements INotifyPropertyChanged

    Public Event TextBoxTextChanged(sender As Object, e As TextChangedEventArgs)
    Public Event TextBoxGotFocus(sender As Object, e As RoutedEventArgs)
    Public Event TextBoxLostFocus(sender As Object, e As RoutedEventArgs)

    ''' <summary>
    ''' None of these registrations passes PropertyMetadata, so each property starts at its type's
    ''' default (Nothing for String, False for Boolean, 0 for Integer and the zero value for each
    ''' enum), and no callback runs when a value changes.
    ''' </summary>
    Public Shared ReadOnly LabelProperty = DependencyProperty.Register("Label", GetType(String), GetType(altatecPasswordBox))
    Public Shared ReadOnly PasswordTextProperty As DependencyProperty = DependencyProperty.Register("PasswordText", GetType(String), GetType(altatecPasswordBox))
    Public Shared ReadOnly MaxLengthProperty = DependencyProperty.Register("MaxLength", GetType(Integer), GetType(altatecPasswordBox))
    Public Shared ReadOnly IsReadOnlyProperty = DependencyProperty.Register("IsReadOnly", GetType(Boolean), GetType(altatecPasswordBox))
    Public Shared ReadOnly UseTabEnterProperty = DependencyProperty.Register("UseTabEnter", GetType(Boolean), GetType(altatecPasswordBox))
    Public Shared ReadOnly IsTabStopJNProperty = DependencyProperty.Register("IsTabStopJN", GetType(Boolean), GetType(altatecPasswordBox))

    Public Shared ReadOnly TextBoxAlignmentProperty = DependencyProperty.Register("TextBoxAlignment", GetType(TextAlignment), GetType(altatecPasswordBox))
    Public Shared ReadOnly TextFormatProperty = DependencyProperty.Register("TextFormat", GetType(TextFormatTypes), GetType(altatecPasswordBox))
    Public Shared ReadOnly TextBoxBackgroundProperty = DependencyProperty.Register("TextBoxBackground", GetType(altatecBackground), GetType(altatecPasswordBox))
    Public Shared ReadOnly TextBoxWrappingProperty = DependencyProperty.Register("TextBoxWrapping", GetType(TextWrapping), GetType(altatecPasswordBox))
    Public Shared ReadOnly TextBoxTooltipProperty = DependencyProperty.Register("TextBoxTooltip", GetType(String), GetType(altatecPasswordBox))
    Public Shared ReadOnly TextBoxVisibilityProperty = DependencyProperty.Register("TextBoxVisibility", GetType(Visibility), GetType(altatecPasswordBox))

    ''' <summary>
    ''' Exposes the inner PasswordBox. Because altatecTextfeld is the target of Handles clauses,
    ''' assigning a new box here moves the GotFocus and LostFocus handlers to that instance; the
    ''' assignment alone does not put the new box into the control's visual tree.
    ''' </summary>
    Property PasswortFeld As PasswordBox
        Get
            Return altatecTextfeld
        End Get
        Set(value As PasswordBox)
            altatecTextfeld = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PasswortFeld"))
        End Set
    End Property

    Private _titleForeground As SolidColorBrush
    Property TitleForeground As SolidColorBrush
        Get
            ' The default brush is created on the first read. After setting Nothing, the next read
            ' returns AltatecFarben.EMISFC again.
            If _titleForeground Is Nothing Then
                _titleForeground = AltatecFarben.EMISFC
            End If
            Return _titleForeground
        End Get
        Set(value As SolidColorBrush)
            _titleForeground = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TitleForeground"))
        End Set
    End Property


    Property Label As String
        Get
            Return GetValue(LabelProperty)
        End Get
        Set(value As String)
            SetValue(LabelProperty, value)
        End Set
    End Property

    Public Property PasswordText As String
        Get
            Return GetValue(PasswordTextProperty)
        End Get
        Set(value As String)
            SetValue(PasswordTextProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the stored value. Because the registration has no metadata, an unset property yields
    ''' 0, and Integer.MaxValue is returned only when GetValue gives Nothing.
    ''' </summary>
    Public Property MaxLength As Integer
        Get
            If MaxLengthProperty IsNot Nothing Then
                If GetValue(MaxLengthProperty) Is Nothing Then
                    Return Integer.MaxValue
                End If
                Return GetValue(MaxLengthProperty)
            Else
                Return Integer.MaxValue
            End If
        End Get
        Set(value As Integer)
            ' The Integer is turned into its decimal text for these checks. For example, 20
            ' becomes "20", which is non-empty and numeric, so the value is stored.
            If Not String.IsNullOrEmpty(value) AndAlso IsNumeric(value) Then
                SetValue(MaxLengthProperty, value)
            End If
        End Set
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return GetValue(IsReadOnlyProperty)
        End Get
        Set(value As Boolean)
            SetValue(IsReadOnlyProperty, value)
        End Set
    End Property

    Public Property UseTabEnter As Boolean
        Get
            Return GetValue(UseTabEnterProperty)
        End Get
        Set(value As Boolean)
            SetValue(UseTabEnterProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Has no CLR setter, so the value changes only through SetValue on IsTabStopJNProperty or a
    ''' binding to it; otherwise it reads False.
    ''' </summary>
    Public ReadOnly Property IsTabStopJN As Boolean
        Get
            Return GetValue(IsTabStopJNProperty)
        End Get
    End Property

    Public Property TextBoxAlignment As TextAlignment
        Get
            Return GetValue(TextBoxAlignmentProperty)
        End Get
        Set(value As TextAlignment)
            SetValue(TextBoxAlignmentProperty, value)
        End Set
    End Property

    Public Property TextFormat As TextFormatTypes
        Get
            Return GetValue(TextFormatProperty)
        End Get
        Set(value As TextFormatTypes)
            SetValue(TextFormatProperty, value)

        End Set
    End Property

    Public Property TextBoxBackground As altatecBackground
        Get
            Return GetValue(TextBoxBackgroundProperty)
        End Get
        Set(value As altatecBackground)
            SetValue(TextBoxBackgroundProperty, value)
            ' GetBackgroundColor is derived from this property and has no notification of its own,
            ' so the setter announces it. Bindings and XAML attributes write through SetValue and
            ' skip this setter.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
        End Set
    End Property

    Public Property TextBoxWrapping As TextWrapping
        Get
            Return GetValue(TextBoxWrappingProperty)
        End Get
        Set(value As TextWrapping)
            SetValue(TextBoxWrappingProperty, value)
        End Set
    End Property

    Public Property TextBoxTooltip As String
        Get
            Return GetValue(TextBoxTooltipProperty)
        End Get
        Set(value As String)
            SetValue(TextBoxTooltipProperty, value)
        End Set
    End Property

    Public Property TextBoxVisibility As Visibility
        Get
            Return GetValue(TextBoxVisibilityProperty)
        End Get
        Set(value As Visibility)
            SetValue(TextBoxVisibilityProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Returns an altatecStyles brush, typed Object because no type is declared, for the stored
    ''' TextBoxBackground. Blau, Gelb and Grau map to the brushes of the same name, and any other
    ''' value falls back to Weiss.
    ''' </summary>
    Public ReadOnly Property GetBackgroundColor
        Get
            Dim backcolor As altatecBackground = GetValue(TextBoxBackgroundProperty)
            Select Case backcolor
                Case altatecBackground.Blau
                    Return altatecStyles.Blau

                Case altatecBackground.Gelb
                    Return altatecStyles.Gelb

                Case altatecBackground.Grau
                    Return altatecStyles.Grau

                Case Else
                    Return altatecStyles.Weiss
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Unlike the TextBoxBackground setter, this writes the inner field's Background directly and
    ''' leaves TextBoxBackgroundProperty unchanged. GetBackgroundColor therefore still reflects the
    ''' stored property, not the argument.
    ''' </summary>
    Sub SetBackgroundColor(back As altatecBackground)
        Select Case back
            Case altatecBackground.Blau
                altatecTextfeld.Background = altatecStyles.Blau

            Case altatecBackground.Gelb
                altatecTextfeld.Background = altatecStyles.Gelb

            Case altatecBackground.Grau
                altatecTextfeld.Background = altatecStyles.Grau

            Case Else
                altatecTextfeld.Background = altatecStyles.Weiss
        End Select

        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
    End Sub

    ''' <summary>
    ''' Sets DataContext to the control itself after its XAML is loaded, so its bindings without an
    ''' explicit source resolve against these properties; this also replaces any DataContext the
    ''' control would otherwise inherit from its parent.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Needed because the registration gives no default, so the property would otherwise hold
        ' TextWrapping's zero value. A value given where the control is used is applied after
        ' construction and still overrides this one.
        Me.TextBoxWrapping = Windows.TextWrapping.NoWrap

        ' Add any initialization after the InitializeComponent() call.
        DataContext = Me
    End Sub

    ''' <summary>
    ''' Raises the GetBackgroundColor notification once the box has loaded, so bindings pick up a
    ''' TextBoxBackground that was assigned through XAML or a binding and so never ran the CLR
    ''' setter.
    ''' </summary>
    Private Sub altatec_TextBox_Loaded(sender As Object, e As RoutedEventArgs) Handles altatec_PasswordBox.Loaded
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
    End Sub

    ''' <summary>
    ''' Forwards the event's own sender, which is the inner PasswordBox rather than this control.
    ''' </summary>
    Private Sub altatecTextfeld_GotFocus(sender As Object, e As RoutedEventArgs) Handles altatecTextfeld.GotFocus
        RaiseEvent TextBoxGotFocus(sender, e)
    End Sub

    Private Sub altatecTextfeld_LostFocus(sender As Object, e As RoutedEventArgs) Handles altatecTextfeld.LostFocus
        RaiseEvent TextBoxLostFocus(sender, e)
    End Sub

    ''' <summary>
    ''' RaiseEvent in VB does nothing when no handler is attached, so the raises above need no check
    ''' for listeners.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
