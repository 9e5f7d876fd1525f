' Hosts an HTML document in a WebBrowser for editing, with a RichTextBox that shows the same
' content as raw markup. The document is cached in _Doc by setDoc, and Code, the mode switches and
' the load handler all read that cache, so it must be filled before they run. SwitchMode toggles
' which of the two views is visible and copies the markup across in the direction of the switch.
' SetDesignMode(True) turns on the browser's editing mode. SetDesignMode(False) replaces the
' browser control with a new one loaded from the current markup, then re-caches _Doc. Format,
' Selection and Styling are helper objects set through their properties.
Imports System.Threading
Imports System.Windows.Input
Imports GardeBex.LantelixHTMLEditorControl

Public Class LantelixHTMLEditor

    Private _IsKeyPressed As Boolean
    Private _Timer As System.Windows.Threading.DispatcherTimer

    Private _Doc As mshtml.HTMLDocument
    Private _DesignMode As Boolean
    Private _Format As LantelixHTMLEditorControl.Format
    Private _Selection As LantelixHTMLEditorControl.Selection
    Private _Styling As LantelixHTMLEditorControl.Styling

    Public ReadOnly Property WebBrowser() As System.Windows.Controls.WebBrowser
        Get
            ' IIf evaluates both branches and returns Object, which is why the CType is needed.
            ' The result is simply WebBrowserControl, or Nothing when that is Nothing.
            Return CType(IIf(Not Me.WebBrowserControl Is Nothing, Me.WebBrowserControl, Nothing), System.Windows.Controls.WebBrowser)
        End Get
    End Property

    Public Property Format() As LantelixHTMLEditorControl.Format
        Get
            Return _Format
        End Get
        Set(ByVal value As LantelixHTMLEditorControl.Format)
            _Format = value
        End Set
    End Property

    Public Property Selection() As LantelixHTMLEditorControl.Selection
        Get
            Return _Selection
        End Get
        Set(ByVal value As LantelixHTMLEditorControl.Selection)
            _Selection = value
        End Set
    End Property

    Public Property Styling() As LantelixHTMLEditorControl.Styling
        Get
            Return _Styling
        End Get
        Set(ByVal value As LantelixHTMLEditorControl.Styling)
            _Styling = value
        End Set
    End Property

    Public ReadOnly Property Code() As String
        Get
            ' Returns the markup inside the root html element, without the element's own tag. It
            ' throws if _Doc has not been set.
            Return _Doc.documentElement.innerHTML
        End Get
    End Property

    Private Sub setDoc()
        ' Document is Nothing until the browser has loaded something. This must be called again
        ' whenever WebBrowserControl is replaced, or _Doc keeps pointing at the old document.
        _Doc = DirectCast(WebBrowserControl.Document, mshtml.HTMLDocument)
    End Sub

    Private Sub DOM_MouseLeftButtonUp(ByVal e As mshtml.IHTMLEventObj)

        Dim document As mshtml.IHTMLDocument2 = DirectCast(_Doc, mshtml.IHTMLDocument2)

        ' TrySelect clears and recomputes the range. The clicked element is stored as
        ' CurrentSelection only when a text range was found.
        Me.Selection.TrySelect()

        If Me.Selection.Range IsNot Nothing Then

            If TypeOf e.srcElement Is mshtml.HTMLBody Then
                Console.WriteLine("jau")
            Else
                Console.WriteLine("nö")
            End If

            Me.Selection.CurrentSelection = e.srcElement
        End If

    End Sub

    Public Sub SetDesignMode(mode As Boolean)

        ' _DesignMode, not the document, decides whether anything changes, so asking for the mode
        ' that is already active does nothing.
        If mode And Not _DesignMode Then
            Dim str As String = String.Empty

            If _Doc.documentElement IsNot Nothing Then

                ' The markup is captured before designMode changes and is written back into the
                ' body after the pause.
                str = _Doc.documentElement.innerHTML
                _Doc.designMode = "On"
                _DesignMode = True

                Threading.Thread.Sleep(1000)

                _Doc.body.innerHTML = str

            Else
                _Doc.designMode = "On"
                _DesignMode = True
            End If
        Else

            ' The new browser is inserted at index 0 before the old one is removed and disposed.
            ' It is then loaded from the saved markup, and setDoc caches its document.
            If Not mode And _DesignMode Then
                _DesignMode = False

                Dim str = _Doc.documentElement.innerHTML
                Dim newWeb = New System.Windows.Controls.WebBrowser


                GridControl.Children.Insert(0, newWeb)
                GridControl.Children.Remove(Me.WebBrowserControl)
                Me.WebBrowserControl.Dispose()
                newWeb.NavigateToString(str)
                Me.WebBrowserControl = newWeb
                setDoc()


            End If
        End If

    End Sub

    Public Sub SetWebMode()

        Me.WebBrowserControl.Visibility = Windows.Visibility.Visible
        Me.RichTextBoxControl.Visibility = Windows.Visibility.Collapsed

        ' Uses the RichTextBox's plain text as the body's innerHTML, so markup typed in the code
        ' view is parsed as HTML.
        _Doc.body.innerHTML = New System.Windows.Documents.TextRange(Me.RichTextBoxControl.Document.ContentStart, Me.RichTextBoxControl.Document.ContentEnd).Text

    End Sub

    Public Sub SetCodeMode()

        Me.WebBrowserControl.Visibility = Windows.Visibility.Collapsed
        Me.RichTextBoxControl.Visibility = Windows.Visibility.Visible

        Dim source As New System.Windows.Documents.TextRange(Me.RichTextBoxControl.Document.ContentStart, Me.RichTextBoxControl.Document.ContentEnd)
        ' Replaces the whole RichTextBox content with the document's inner markup as plain text.
        source.Text = _Doc.documentElement.innerHTML

    End Sub

    Public Sub SwitchMode()

        ' The browser's visibility decides the direction: when it is visible, the switch goes to
        ' the code view.
        If Me.WebBrowserControl.Visibility = Windows.Visibility.Visible Then
            Me.SetCodeMode()
        Else
            Me.SetWebMode()
        End If
    End Sub

    Private Sub WebBrowserControl_LoadCompleted(sender As Object, e As System.Windows.Navigation.NavigationEventArgs)
        ' Focus is called through late binding on CObj, because the body is held as a COM object.
        CObj(_Doc.body).Focus()
    End Sub

    Private Sub temp()

        ' Reacts to the left Alt key. The first call that sees it held turns design mode off, and
        ' the first call after release turns it back on. _IsKeyPressed limits this to one change
        ' per press and per release.
        If Not _IsKeyPressed And Keyboard.IsKeyDown(Key.LeftAlt) Then
            _IsKeyPressed = True
            Me.SetDesignMode(False)

        ElseIf _IsKeyPressed And Not Keyboard.IsKeyDown(Key.LeftAlt) Then
            _IsKeyPressed = False
            Me.SetDesignMode(True)

        End If

    End Sub
End Class
