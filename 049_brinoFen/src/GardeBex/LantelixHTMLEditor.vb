Namespace GardeBex

    ''' <summary>
    ''' The HTML editor of the brinoFen windows: 040's GardeBex.LantelixHTMLEditor (browser and code
    ''' view) with brinoFen's Selection and Styling, the document as Doc/Body/HTML, and writing into it.
    ''' </summary>
    Public Class LantelixHTMLEditor
        Inherits Global.GardeBex.LantelixHTMLEditor

        ''' <summary>
        ''' Raised when the browser has loaded a document; Format then works on that document.
        ''' </summary>
        Public Event LoadCompleted As LoadCompletedEventHandler

        ''' <summary>
        ''' Raised when the user may have changed the selection (mouse or key released in the editor).
        ''' </summary>
        Public Event SelectionChanged As EventHandler

        ''' <summary>
        ''' Raised when the user asks for the context menu (right mouse button released).
        ''' </summary>
        Public Event OnContextMenu As EventHandler

        ''' <summary>
        ''' The browser's Navigating, passed on so callers can cancel leaving the document.
        ''' </summary>
        Public Event Navigating As NavigatingCancelEventHandler

        Public Sub New()
            MyBase.New()
            Selection = New LantelixHTMLEditorControl.Selection(Me)
            Styling = New LantelixHTMLEditorControl.Styling(Selection)
            AddHandler WebBrowser.LoadCompleted, AddressOf Browser_LoadCompleted
            AddHandler WebBrowser.Navigating, Sub(sender, e) RaiseEvent Navigating(Me, e)
            AddHandler PreviewMouseLeftButtonUp, Sub() RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            AddHandler PreviewKeyUp, Sub() RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            AddHandler PreviewMouseRightButtonUp, Sub() RaiseEvent OnContextMenu(Me, EventArgs.Empty)
        End Sub

        Public Shadows Property Selection As LantelixHTMLEditorControl.Selection

        Public Shadows Property Styling As LantelixHTMLEditorControl.Styling

        Public ReadOnly Property Doc As mshtml.HTMLDocument
            Get
                Return TryCast(WebBrowser.Document, mshtml.HTMLDocument)
            End Get
        End Property

        ''' <summary>
        ''' The markup inside the body.
        ''' </summary>
        Public Property Body As String
            Get
                If Doc Is Nothing OrElse Doc.body Is Nothing Then Return String.Empty
                Return Doc.body.innerHTML
            End Get
            Set(value As String)
                If Doc Is Nothing OrElse Doc.body Is Nothing Then
                    WebBrowser.NavigateToString(If(value, String.Empty))
                Else
                    Doc.body.innerHTML = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The whole document's markup; setting it loads a new document.
        ''' </summary>
        Public Property HTML As String
            Get
                If Doc Is Nothing OrElse Doc.documentElement Is Nothing Then Return String.Empty
                Return Doc.documentElement.outerHTML
            End Get
            Set(value As String)
                WebBrowser.NavigateToString(If(String.IsNullOrEmpty(value), " ", value))
            End Set
        End Property

        ''' <summary>
        ''' Inserts HTML at the text selection, or appends it to the body when nothing is selected.
        ''' </summary>
        Public Sub Write(html As String)
            Selection.TrySelect()
            If Selection.Range IsNot Nothing Then
                Selection.Range.pasteHTML(html)
            Else
                Body &= html
            End If
        End Sub

        ''' <summary>
        ''' Replaces every occurrence of a text in the body.
        ''' </summary>
        Public Sub Replace(oldValue As String, newValue As String)
            If String.IsNullOrEmpty(oldValue) Then Return
            Body = Body.Replace(oldValue, newValue)
        End Sub

        ''' <summary>
        ''' Loads an empty document.
        ''' </summary>
        Public Sub ReNew()
            HTML = String.Empty
        End Sub

        Public Sub SetFocus()
            WebBrowser.Focus()
            If Doc IsNot Nothing AndAlso Doc.body IsNot Nothing Then CObj(Doc.body).focus()
        End Sub

        Private Sub Browser_LoadCompleted(sender As Object, e As NavigationEventArgs)
            If Doc IsNot Nothing Then Format = New Global.GardeBex.LantelixHTMLEditorControl.Format(Doc)
            RaiseEvent LoadCompleted(Me, e)
        End Sub
    End Class

End Namespace
