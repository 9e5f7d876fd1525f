' Wraps an inner TextBox, altatecTextfeld, in a labelled control whose settings are dependency
' properties that the control binds to itself, because the constructor makes the control its own
' DataContext. The background choice is kept in TextBoxBackground and turned into a brush by
' GetBackgroundColor, which also switches the inner box's read-only state. Changes reach readers
' through PropertyChanged: the TextBoxBackground setter, SetBackgroundColor and the Loaded handler
' raise it under the name GetBackgroundColor. TextChanged, GotFocus and LostFocus of the inner box
' are passed on as this control's own events. For the NurZahl and WWW formats, TextChanged also
' rewrites what was typed.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class altatecTextbox
    Implements INotifyPropertyChanged

#Region " EventHandler "
    ''' <summary>
    ''' Forwarded events pass on the inner TextBox as sender, not this control.
    ''' </summary>
    Public Event TextBoxTextChanged(sender As Object, e As TextChangedEventArgs)
    Public Event TextBoxGotFocus(sender As Object, e As RoutedEventArgs)
    Public Event TextBoxLostFocus(sender As Object, e As RoutedEventArgs)
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region " LinienFarbe "
    ''' <summary>
    ''' Stays Nothing until first read or set, so the default brush is only picked on demand.
    ''' </summary>
    Private _titleForeground As SolidColorBrush
    Public Property TitleForeground As SolidColorBrush
        Get
            ' Setting this to Nothing makes the next read fall back to the default brush again.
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

#End Region

#Region "Button Trigger"
    ''' <summary>
    ''' Gives outside code direct access to the inner TextBox.
    ''' </summary>
    Public Property TextFeld() As TextBox
        Get
            Return altatecTextfeld
        End Get
        Set(ByVal value As TextBox)
            ' altatecTextfeld carries Handles clauses, so assigning a new box moves the
            ' TextChanged, GotFocus and LostFocus handlers over to it.
            altatecTextfeld = value
            ' The notification carries the name "TextFeld".
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TextFeld"))
        End Set
    End Property
#End Region

#Region " DependencyProperties "
    ''' <summary>
    ''' Registered without metadata, so each property starts at its type's default: Nothing for
    ''' strings, 0 for MaxLength, False for booleans.
    ''' </summary>
    Public Shared ReadOnly LabelProperty As Object =
      DependencyProperty.Register("Label", GetType(String), GetType(altatecTextbox))
    Public Shared ReadOnly TextProperty As Object =
      DependencyProperty.Register("Text", GetType(String), GetType(altatecTextbox))
    Public Shared ReadOnly MaxLengthProperty As Object =
      DependencyProperty.Register("MaxLength", GetType(Integer), GetType(altatecTextbox))
    Public Shared ReadOnly IsReadOnlyProperty As Object =
      DependencyProperty.Register("IsReadOnly", GetType(Boolean), GetType(altatecTextbox))
    Public Shared ReadOnly SpellCheckJNProperty As Object =
      DependencyProperty.Register("SpellCheckJN", GetType(Boolean), GetType(altatecTextbox))
    Public Shared ReadOnly UseTabEnterProperty As Object =
      DependencyProperty.Register("UseTabEnter", GetType(Boolean), GetType(altatecTextbox))
    Public Shared ReadOnly IsTabStopJNProperty As Object =
      DependencyProperty.Register("IsTabStopJN", GetType(Boolean), GetType(altatecTextbox))
    Public Shared ReadOnly TextBoxAlignmentProperty As Object =
      DependencyProperty.Register("TextBoxAlignment", GetType(TextAlignment), GetType(altatecTextbox))
    Public Shared ReadOnly TextFormatProperty As Object =
      DependencyProperty.Register("TextFormat", GetType(TextFormatTypes), GetType(altatecTextbox))
    Public Shared ReadOnly TextBoxBackgroundProperty As Object =
      DependencyProperty.Register("TextBoxBackground", GetType(altatecBackground), GetType(altatecTextbox))
    Public Shared ReadOnly TextBoxWrappingProperty As Object =
      DependencyProperty.Register("TextBoxWrapping", GetType(TextWrapping), GetType(altatecTextbox))
    Public Shared ReadOnly TextBoxTooltipProperty As Object =
      DependencyProperty.Register("TextBoxTooltip", GetType(String), GetType(altatecTextbox))
    Public Shared ReadOnly TextBoxVisibilityProperty As Object =
      DependencyProperty.Register("TextBoxVisibility", GetType(Visibility), GetType(altatecTextbox))
#End Region

#Region " Propetys "
    Public Property Label As String
        Get
            Return GetValue(LabelProperty)
        End Get
        Set(value As String)
            SetValue(LabelProperty, value)
        End Set

    End Property
    Public Property Text As String
        Get
            Return GetValue(TextProperty)
        End Get
        Set(value As String)
            SetValue(TextProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Reads Integer.MaxValue only when no integer can be read. The registered default is 0, so the
    ''' value reads 0 until it is set.
    ''' </summary>
    Public Property MaxLength As Integer
        Get
            If MaxLengthProperty IsNot Nothing Then
                If CType(GetValue(MaxLengthProperty), Integer?) Is Nothing Then
                    Return Integer.MaxValue
                Else
                    Return CType(GetValue(MaxLengthProperty), Integer?).Value
                End If
            End If
            Return Integer.MaxValue
        End Get
        Set(value As Integer)
            ' Whatever passes both checks is stored unchanged, so negative numbers are accepted
            ' too.
            If Not String.IsNullOrEmpty(value) Then
                If IsNumeric(value) Then
                    SetValue(altatecTextbox.MaxLengthProperty, value)
                End If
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
    Public Property SpellCheckJN As Boolean
        Get
            Return GetValue(SpellCheckJNProperty)
        End Get
        Set(value As Boolean)
            SetValue(SpellCheckJNProperty, value)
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
    ''' Has no setter, so the value can only be changed through the dependency property, for example
    ''' with SetValue or from XAML.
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
            ' Tells bound readers to read GetBackgroundColor again; that read also applies the
            ' matching read-only state.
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
    ''' The getter has a side effect. Each read sets IsReadOnly on the inner box: True for Grau,
    ''' False otherwise. Any unlisted value, Weiss included, gives the white brush.
    ''' </summary>
    Public ReadOnly Property GetBackgroundColor As Object
        Get
            Select Case CType(GetValue(TextBoxBackgroundProperty), altatecBackground)
                Case altatecBackground.Blau
                    Me.altatecTextfeld.IsReadOnly = False
                    Return altatecStyles.Blau
                Case altatecBackground.Gelb
                    Me.altatecTextfeld.IsReadOnly = False
                    Return altatecStyles.Gelb
                Case altatecBackground.Grau
                    Me.altatecTextfeld.IsReadOnly = True
                    Return altatecStyles.Grau
                Case Else
                    'altatecBackground.Weiss
                    Me.altatecTextfeld.IsReadOnly = False
                    Return altatecStyles.Weiss
            End Select
        End Get
    End Property

    ''' <summary>
    ''' back is stored in TextBoxBackground. The notification below makes bound readers re-run
    ''' GetBackgroundColor, which sets IsReadOnly again from the stored TextBoxBackground, now
    ''' equal to back.
    ''' </summary>
    Public Sub SetBackgroundColor(back As altatecBackground)
        ' Sets the brush and read-only state on the inner box at once, without waiting for any
        ' binding to read GetBackgroundColor.
        Select Case back
            Case altatecBackground.Blau
                Me.altatecTextfeld.IsReadOnly = False
                Me.altatecTextfeld.Background = altatecStyles.Blau
            Case altatecBackground.Gelb
                Me.altatecTextfeld.IsReadOnly = False
                Me.altatecTextfeld.Background = altatecStyles.Gelb
            Case altatecBackground.Grau
                Me.altatecTextfeld.IsReadOnly = True
                Me.altatecTextfeld.Background = altatecStyles.Grau
            Case Else
                'altatecBackground.Weiss
                Me.altatecTextfeld.IsReadOnly = False
                Me.altatecTextfeld.Background = altatecStyles.Weiss
        End Select
        SetValue(TextBoxBackgroundProperty, back)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
    End Sub
#End Region

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Text therefore reads as an empty string rather than Nothing before anything is typed.
        Me.Text = ""
        Me.TextBoxWrapping = TextWrapping.NoWrap
        ' The control's own XAML bindings resolve against its properties. Bindings set on this
        ' control without an explicit source also resolve against the control itself.
        Me.DataContext = Me
    End Sub


#Region "Events"

    ''' <summary>
    ''' Subscribers are told before any filtering, so they may first see unfiltered text.
    ''' </summary>
    Private Sub altatecTextfeld_TextChanged(sender As Object, e As TextChangedEventArgs) Handles altatecTextfeld.TextChanged
        RaiseEvent TextBoxTextChanged(sender, e)
        Dim tb As TextBox = CType(sender, TextBox)
        If tb IsNot Nothing Then
            ' Empty text is left alone, so clearing the box never triggers a rewrite or the http
            ' prefix.
            If Not String.IsNullOrEmpty(tb.Text) Then
                If Not Me.TextFormat = TextFormatTypes.Keine Then
                    Dim ntext As String
                    ntext = ""
                    If Me.TextFormat = TextFormatTypes.NurZahl Then
                        Try
                            Dim pos As Integer
                            ' The caret position is saved before the text is replaced, because
                            ' replacing the text resets the selection.
                            pos = tb.SelectionStart
                            Dim l As Integer
                            l = tb.SelectionLength
                            For Each c As Char In tb.Text.ToCharArray
                                ' Keeps only characters for which Char.IsDigit is true. "1a2"
                                ' becomes "12", while "abc" becomes "" and clears the box.
                                If Char.IsDigit(c) Then ntext = ntext & c
                            Next
                            ' Assigning different text raises TextChanged again. The handler then
                            ' re-enters with digits only, so this step changes nothing further.
                            Me.altatecTextfeld.Text = ntext
                            ' tb is the sender, so its Text is already the filtered string here.
                            ' For "1a2" with the caret at 2, the result "12" has length 2, and the
                            ' caret stays at 2. For "12a" with the caret at 3, 3 > 2, so the else
                            ' branch is taken.
                            If pos <= (tb.Text.Length) Then
                                Me.altatecTextfeld.SelectionStart = pos
                            Else
                                Me.altatecTextfeld.SelectionStart = Me.altatec_TextBox.Text.Length
                            End If
                        Catch

                        End Try
                    ElseIf Me.TextFormat = TextFormatTypes.Waehrung Then

                    ElseIf Me.TextFormat = TextFormatTypes.Email Then
                    ElseIf Me.TextFormat = TextFormatTypes.WWW Then
                        If Me.altatecTextfeld.Text.IndexOf("http://", StringComparison.OrdinalIgnoreCase) < 0 AndAlso Me.altatecTextfeld.Text.IndexOf("https://", StringComparison.OrdinalIgnoreCase) < 0 AndAlso Not "http://".StartsWith(Me.altatecTextfeld.Text, StringComparison.OrdinalIgnoreCase) AndAlso Not "https://".StartsWith(Me.altatecTextfeld.Text, StringComparison.OrdinalIgnoreCase) Then Me.altatecTextfeld.Text = "http://" & Me.altatecTextfeld.Text
                    ElseIf Me.TextFormat = TextFormatTypes.Datum Then

                    ElseIf Me.TextFormat = TextFormatTypes.Keine Then

                    End If

                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Once loaded, this makes readers bound to GetBackgroundColor re-read it, so the stored
    ''' background and read-only state apply to the inner box.
    ''' </summary>
    Private Sub altatec_TextBox_Loaded(sender As Object, e As RoutedEventArgs) Handles altatec_TextBox.Loaded
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
    End Sub
    ''' <summary>
    ''' Forwards focus changes of the inner box, with the inner box as sender.
    ''' </summary>
    Private Sub altatecTextfeld_GotFocus(sender As Object, e As RoutedEventArgs) Handles altatecTextfeld.GotFocus
        RaiseEvent TextBoxGotFocus(sender, e)
    End Sub
    ''' <summary>
    ''' The counterpart of TextBoxGotFocus, forwarded the same way when the inner box loses focus.
    ''' </summary>
    Private Sub altatecTextfeld_LostFocus(sender As Object, e As RoutedEventArgs) Handles altatecTextfeld.LostFocus
        RaiseEvent TextBoxLostFocus(sender, e)
    End Sub

#End Region


End Class
