' Hosts an HTML mail editor in its own window, laid exactly over a placement element of the main
' window. The editor is re-aligned in physical screen pixels whenever that window moves or the
' element resizes. Key events pass through PreviewKeyDown, KeyDown and KeyUp in that order, and
' flags carry Ctrl+Z decisions and autotext matches from the press to the release. Activation
' changes log selection entries in UndoList, and manageUndo walks that list to decide how many
' editor undo steps one Ctrl+Z takes.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Interop
Imports EmailSenden.NET.WindowHandle
Imports EmailSenden.NET.Win32
Imports System.Text
Imports brinoFen
Imports brinoFen.Interfaces
Imports brinoFen.GardeBex
Imports System.IO

Partial Public Class WebBrowserOverlay
    Inherits Window
    ''' <summary>
    ''' The window that contains the placement target; Me.Owner is set to it only once that window
    ''' is visible.
    ''' </summary>
    Private _Owner As Window
    Private _PlacementTarget As FrameworkElement
    Private _MainWindow As MainWindow

    Private _AutoTextEnabled As Boolean
    ''' <summary>
    ''' Holds "##" plus the code typed after it, built key by key in kheMail_KeyDown; a fresh
    ''' builder means the sequence was dropped.
    ''' </summary>
    Private _AutoText As StringBuilder
    Private _LoadedCount As Integer

    Private _UndoManager As UndoManager
    ''' <summary>
    ''' Within this class only SelectionCreate and SelectionClear are appended; manageUndo treats
    ''' any other HistoryType value as an action.
    ''' </summary>
    Public Property UndoList As List(Of HistoryType)

    Public ReadOnly Property Editor As LantelixHTMLEditor
        Get
            Return kheMail
        End Get
    End Property
#Region "Groundwork"
    Public Sub New(ByVal window As MainWindow, ByVal placementTarget As FrameworkElement)
        InitializeComponent()

        _MainWindow = window

        _PlacementTarget = placementTarget
        ' The overlay follows the window that really contains placementTarget, not the window
        ' argument.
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

        _AutoTextEnabled = True
        _AutoText = New StringBuilder()
        _LoadedCount = 0

        UndoList = New List(Of HistoryType)

        ' Once enabled, each 10 ms tick calls Editor.Format.Undo. Because i runs from 0 to 3, the
        ' fourth tick undoes, stops the timer and resets i, which gives four undo steps per start.
        _UndoTimer = New System.Windows.Threading.DispatcherTimer()
        _UndoTimer.Interval = TimeSpan.FromMilliseconds(10)
        Dim i As Integer = 0
        AddHandler _UndoTimer.Tick,
            Sub()
                Editor.Format.Undo()
                If i = 3 Then
                    _UndoTimer.IsEnabled = False
                    i = 0
                Else
                    i += 1
                End If
            End Sub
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
        ' Me.Owner stays Nothing until the owner has been shown, so move and resize events that
        ' arrive earlier are ignored.
        If Owner Is Nothing Then
            Return
        End If

        Dim p As System.Windows.Point = _PlacementTarget.TranslatePoint(New System.Windows.Point(), Owner)
        Dim size As System.Windows.Point = New System.Windows.Point(_PlacementTarget.ActualWidth, _PlacementTarget.ActualHeight)
        Dim ownerSource As HwndSource = PresentationSource.FromVisual(Owner)
        ' Scales to the physical pixels that ClientToScreen and MoveWindow expect. For example, at
        ' 150 % scaling an offset of (100, 40) becomes (150, 60) and a 400 x 300 target becomes
        ' 600 x 450.
        With ownerSource.CompositionTarget
            p = .TransformToDevice.Transform(p)
            size = .TransformToDevice.Transform(size)
        End With

        Dim pScreen As WindowHandle.POINT = New WindowHandle.POINT(p)

        ClientToScreen(ownerSource.Handle, pScreen)

        Dim sizeS As WindowHandle.POINT = New WindowHandle.POINT(size)

        hwnd = HwndSource.FromVisual(Me)
        ' Makes the overlay cover the target exactly; the final True asks Windows to repaint the
        ' moved window.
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

    Private Sub kheMail_LoadCompleted(ByVal sender As Object, ByVal e As Navigation.NavigationEventArgs)
        ' Runs after each completed navigation; making the body contentEditable turns the loaded
        ' page into the editing surface.
        kheMail.Doc.body.contentEditable = "true"

        _UndoManager = New UndoManager(Me.Editor.Doc)
        _UndoManager.Manager.Enable(False)
        _UndoManager.Manager.Enable(True)
    End Sub

    Private Function getClipboardHTMLContent() As String
        Dim txt As String = ""
        If Clipboard.ContainsText(TextDataFormat.Html) Then
            Dim cbr As String = Clipboard.GetText(TextDataFormat.Html)
            ' InStr and Mid are 1-based and the start marker is 20 characters long. For
            ' "xx<!--StartFragment-->ab<!--EndFragment-->" the start is 3 and the end is 25, so
            ' Mid(cbr, 23, 2) yields "ab".
            Dim sStartFragment As Integer = InStr(cbr, "<!--StartFragment-->")
            Dim sEndFragment As Integer = InStr(cbr, "<!--EndFragment-->")
            txt = Mid(cbr, sStartFragment + 20, sEndFragment - sStartFragment - 20)
        End If
        Return txt
    End Function
    Private Function isClipboardContentHTML() As Boolean
        Return Not String.IsNullOrEmpty(getClipboardHTMLContent())
    End Function
    ''' <summary>
    ''' Replaces the default Ctrl+V. FONT opening tags become SPAN tags whose style carries the
    ''' color, the size in points and the face, and closing tags become &lt;/span&gt;. Without HTML,
    ''' the plain text is written instead.
    ''' </summary>
    Private Sub doTheWholeHTMLAction()
        If isClipboardContentHTML() Then
            'Das war knifflig!
            Dim d = getClipboardHTMLContent()
            Dim ress As String = d
            Dim startP As String = "<FONT"
            Dim endP As String = ">"
            Dim mC As String = "color="
            Dim mS As String = "size="
            Dim mF As String = "face="
            Dim mSt As String = "style="""
            Dim pos As Integer = 0
            ' The loop test scans the rewritten ress, while tag positions come from the unchanged
            ' d. pos moves past each tag found, and the loop ends once ress holds no "<FONT" from
            ' pos on.
            While ress.IndexOf(startP, pos) > -1
                Dim _start As Integer = d.IndexOf(startP, pos)
                Dim _end As Integer

                If _start > -1 Then
                    _end = d.IndexOf(endP, _start)
                End If

                Dim count As Integer = _end - _start + 1
                Dim html As String = d.Substring(_start, count)

                Dim posColor As Integer = html.IndexOf(mC)
                Dim posColBr As Integer
                If posColor > -1 Then
                    ' Values end at the next space. "<FONT color=#ff0000 size=2>" gives the color
                    ' "#ff0000", while size sits directly before ">", has no space after it and
                    ' stays empty.
                    posColBr = html.IndexOf(" ", posColor)
                End If

                Dim res_Color As String = ""
                If (posColor > -1 AndAlso posColBr > -1) Then
                    res_Color = html.Substring(posColor + mC.Length, posColBr - posColor - mC.Length)
                End If

                Dim posSize As Integer = html.IndexOf(mS)
                Dim posSizeBr As Integer
                If posSize > -1 Then
                    posSizeBr = html.IndexOf(" ", posSize)
                End If

                Dim res_Size As String = ""
                If (posSize > -1 AndAlso posSizeBr > -1) Then
                    res_Size = html.Substring(posSize + mS.Length, posSizeBr - posSize - mS.Length)
                End If

                Dim posFace As Integer = html.IndexOf(mF)
                Dim posFaceBr As Integer
                If posFace > -1 Then
                    ' The face value runs up to ">", so it takes the rest of the tag; for example,
                    ' "face=Arial>" gives "Arial".
                    posFaceBr = html.IndexOf(">", posFace)
                End If

                Dim res_Family As String = ""
                If (posFace > -1 AndAlso posFaceBr > -1) Then
                    res_Family = html.Substring(posFace + mF.Length, posFaceBr - posFace - mF.Length)
                End If

                Dim posStyle As Integer = html.IndexOf(mSt)
                Dim posStyleBr As Integer
                If posStyle > -1 Then
                    posStyleBr = html.IndexOf(""""c, posStyle + mSt.Length)
                End If

                Dim res_Style As String = ""
                If (posStyle > -1 AndAlso posStyleBr > -1) Then
                    res_Style = html.Substring(posStyle + mSt.Length, posStyleBr - posStyle - mSt.Length)
                End If

                Dim newStyle As String = ""
                If Not String.IsNullOrEmpty(res_Color) Then
                    newStyle &= "color: " & res_Color & ";"
                End If

                Dim actSize As Integer
                If Not String.IsNullOrEmpty(res_Size) Then
                    actSize = LantelixHTMLEditorControl.Styling.ConvertPixeltoPoint(res_Size)
                End If

                ' A converted size under 6, such as 4, becomes 8pt; font-size is written only when
                ' the tag had a size.
                If actSize < 6 Then
                    actSize = 8
                End If

                If Not String.IsNullOrEmpty(res_Size) Then
                    newStyle &= "font-size: " & actSize & "pt;"
                End If

                If Not String.IsNullOrEmpty(res_Family) Then
                    newStyle &= "font-family: " & res_Family & ";"
                End If

                Dim newHTML As String = "<SPAN style=""" & newStyle & """>"

                ' Replace swaps every identical copy of the tag at once, so repeated identical
                ' FONT tags need only one pass.
                ress = ress.Replace(html, newHTML)
                pos = _start + startP.Length
            End While

            ress = ress.Replace("</font>", "</span>")

            kheMail.Write(ress)
        Else
            ' When the clipboard holds no text, nothing is pasted, because Ctrl+V is marked
            ' handled either way.
            If Clipboard.ContainsText() Then
                kheMail.Write(Clipboard.GetText())
            End If
        End If

    End Sub

#Region "Keys"
    Private Sub kheMail_KeyDown(ByVal sender As Object,
                                ByVal e As System.Windows.Input.KeyEventArgs)
        ' Enter is marked handled after one NewLine, or after two when left Shift is held; F3, F4
        ' and F11 are not marked handled.
        If e.Key = Key.Enter Then
            If Keyboard.IsKeyDown(Key.LeftShift) Then
                kheMail.Styling.NewLine()
                kheMail.Styling.NewLine()
            Else
                kheMail.Styling.NewLine()
            End If

            e.Handled = True
        ElseIf e.Key = Key.F3 Then
            _MainWindow.Close()
        ElseIf e.Key = Key.F4 Then
            _MainWindow.SendMail()
        ElseIf e.Key = Key.F11 Then
            kheMail.SwitchMode()
        End If

        ' Any key other than "#", a letter or a digit clears the buffer before the length checks.
        ' A trigger is therefore "#", "#", then the code, typed without interruption.
        Dim keyChar As Char = Win32.GetCharFromKey(e.Key)
        If _AutoTextEnabled Then
            If Not (keyChar = "#"c Or Char.IsLetterOrDigit(keyChar)) Then
                _AutoText = New StringBuilder()
            End If


            If _AutoText.Length = 0 Then
                If keyChar = "#" Then
                    _AutoText.Append(keyChar)
                End If
            ElseIf _AutoText.Length = 1 Then
                If _AutoText(0) = "#" And keyChar = "#" Then
                    _AutoText.Append(keyChar)
                Else
                    _AutoText = New StringBuilder()
                End If
            Else
                ' With this value, codes have five characters, and the fifth one, which brings the
                ' length to 7, triggers the lookup. A miss resets the buffer to "##" so another
                ' code can follow. Longer buffers match no branch and stay until a key other than
                ' "#", a letter or a digit clears them.
                If altatecClass.gAnpassungsnummer = "PELVETOR" Then
                    If _AutoText.Length > 1 AndAlso _AutoText.Length < 6 Then
                        If Char.IsLetterOrDigit(keyChar) Then
                            _AutoText.Append(keyChar)
                        Else
                            _AutoText = New StringBuilder()
                        End If
                    ElseIf _AutoText.Length = 6 Then
                        If Char.IsLetterOrDigit(keyChar) Then
                            _AutoText.Append(keyChar)

                            ' The code is only looked up here. The swap waits for KeyUp, when the
                            ' last character has reached the document and kheMail.Replace can find
                            ' the whole trigger.
                            _AutoTextValue = altatec.Database.AutoText.getAutoTex(_AutoText.ToString()).Replace(ControlChars.CrLf, "<BR>")
                            If Not String.IsNullOrEmpty(_AutoTextValue) Then
                                _PasteAutoText = True
                            Else
                                _AutoText = New StringBuilder()
                                _AutoText.Append("#"c)
                                _AutoText.Append("#"c)
                            End If
                        ElseIf keyChar = "#" Then
                            _AutoText = New StringBuilder()
                            _AutoText.Append(keyChar)
                            _AutoText.Append(keyChar)
                        End If
                    End If
                Else
                    ' Default codes have three characters: "##AB" plus "C" gives "##ABC", which is
                    ' looked up. At length 5, the next key clears the buffer.
                    If _AutoText.Length = 2 Or _AutoText.Length = 3 Then
                        If Char.IsLetterOrDigit(keyChar) Then
                            _AutoText.Append(keyChar)
                        Else
                            _AutoText = New StringBuilder()
                        End If
                    ElseIf _AutoText.Length > 3 And _AutoText.Length < 5 Then
                        If Char.IsLetterOrDigit(keyChar) Then
                            _AutoText.Append(keyChar)

                            _AutoTextValue = altatec.Database.AutoText.getAutoTex(_AutoText.ToString()).Replace(ControlChars.CrLf, "<BR>")
                            If Not String.IsNullOrEmpty(_AutoTextValue) Then
                                _PasteAutoText = True
                            End If
                        ElseIf keyChar = "#" Then
                            _AutoText = New StringBuilder()
                            _AutoText.Append(keyChar)
                            _AutoText.Append(keyChar)
                        End If
                    ElseIf _AutoText.Length = 5 Then
                        _AutoText = New StringBuilder()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both helpers use the last entry and throw on an empty list; only manageUndo reaches them.
    ''' </summary>
    Private Function getLastUndo() As HistoryType
        Return UndoList(UndoList.Count - 1)
    End Function
    Private Sub removeLastUndo()
        UndoList.RemoveAt(UndoList.Count - 1)
    End Sub
    ''' <summary>
    ''' True while at most one action entry is present; selection entries are ignored, and the
    ''' second action found returns False.
    ''' </summary>
    Private Function shouldUndoAll() As Boolean
        Dim res As Boolean = True

        Dim rounds As Boolean = False
        For Each ac In UndoList
            If ac <> HistoryType.SelectionClear And ac <> HistoryType.SelectionCreate Then
                If rounds = True Then
                    Return False
                End If

                rounds = True
            End If
        Next

        Return res
    End Function
    Private Function lastUndoIsAction() As Boolean
        Return Not (getLastUndo() = HistoryType.SelectionClear Or getLastUndo() = HistoryType.SelectionCreate)
    End Function
    Private Function undoIsAction(ByVal index As Integer) As Boolean
        Dim ac As HistoryType = UndoList(index)
        Return Not (ac = HistoryType.SelectionClear Or ac = HistoryType.SelectionCreate)
    End Function
    ''' <summary>
    ''' Runs on a Ctrl+Z release when a "selection" element exists and more than two entries are
    ''' logged. The newest entry is dropped without an undo, and each other entry removed gets one
    ''' Editor.Format.Undo call. With at most one action left, all entries are undone and the list
    ''' is emptied.
    ''' </summary>
    Private Sub manageUndo()
        removeLastUndo()

        If shouldUndoAll() Then
            Dim c As Integer = 0
            For Each actions In UndoList
                Editor.Format.Undo()
                c += 1
            Next

            For i As Integer = 0 To c - 1
                removeLastUndo()
            Next
        Else
            ' Otherwise, trailing selection entries, the newest action and the selection entries
            ' before it are undone. For example, [Create, A1, Clear, Create, A2, Clear] undoes
            ' Clear, A2, Create and Clear, leaving [Create, A1].
            If Not lastUndoIsAction() Then
                Dim cC As Integer = 0
                Dim SNC As Integer = UndoList.Count - 1
                For ii As Integer = SNC To 0 Step -1
                    If undoIsAction(ii) Then Exit For

                    Editor.Format.Undo()
                    cC += 1
                Next

                For i As Integer = 0 To cC - 1
                    removeLastUndo()
                Next
            End If
            removeLastUndo()
            Editor.Format.Undo()

            Dim c As Integer = 0
            Dim SN As Integer = UndoList.Count - 1
            For i As Integer = SN To 0 Step -1
                If Me.undoIsAction(i) Then Exit For

                Editor.Format.Undo()

                c += 1
            Next

            For i As Integer = 0 To c - 1
                removeLastUndo()
            Next

            ' Activating the main window and then this overlay leaves the overlay active; these
            ' switches can run the activation handlers and log new selection entries.
            _MainWindow.Activate()
            Activate()
        End If
    End Sub

    ''' <summary>
    ''' Set in kheMail_KeyDown on a match, then consumed and cleared in kheMail_KeyUp.
    ''' </summary>
    Private _PasteAutoText As Boolean
    Private _AutoTextValue As String

    ''' <summary>
    ''' Set on a Ctrl+Z press in kheMail_PreviewKeyDown and read on its release: _Undo lets the undo
    ''' go ahead, and _Return marks it as blocked.
    ''' </summary>
    Private _Undo As Boolean
    Private _Return As Boolean

    Private _UndoTimer As System.Windows.Threading.DispatcherTimer

    Private Sub kheMail_KeyUp(ByVal sender As Object,
                              ByVal e As System.Windows.Input.KeyEventArgs)
        If Not kheMail.IsLoaded Then
            Exit Sub
        End If

        ' The release of a blocked Ctrl+Z is swallowed once, which skips autotext and the
        ' attachment keyword check.
        If _Return Then
            _Return = False
            Exit Sub
        End If

        ' Ctrl + Z
        If _Undo Then
            If e.Key = Key.Z Then
                ' The press was not marked handled, so the editor has already received it. If that
                ' left the body missing or empty, Redo is applied instead of manageUndo.
                If UndoList.Count > 2 Then
                    If IsNothing(Editor.Doc.body) Or String.IsNullOrEmpty(Editor.Doc.body.innerHTML) Then
                        Editor.Format.Redo()
                        _Undo = False
                    Else
                        If Not IsNothing(Editor.Doc.getElementById("selection")) Then
                            manageUndo()
                        End If
                        e.Handled = True
                        _Undo = False
                    End If
                    Exit Sub
                End If
            End If
        End If

        If _PasteAutoText Then
            ' Swaps the typed trigger, such as "##ABC", for the looked-up text.
            kheMail.Replace(_AutoText.ToString(), _AutoTextValue)

            _AutoText = New StringBuilder()
            _PasteAutoText = False
        End If

        _MainWindow.CheckForAttachmentKeyword()
    End Sub

    Private Sub kheMail_SelectionChanged()
        _MainWindow.updateFontInformation(False)
    End Sub
#End Region

    Private Sub kheMail_OnContextMenu()
        ' The popup is sized to cover the editor. Because posM is subtracted times -1, pL = posD.X
        ' - posDT.X + posM.X, where posD comes from the WinForms cursor position.
        _MainWindow.popContextMenu.Width = kheMail.ActualWidth
        _MainWindow.popContextMenu.Height = kheMail.ActualHeight
        _MainWindow.grdContextMenu.Width = kheMail.ActualWidth
        _MainWindow.grdContextMenu.Height = kheMail.ActualHeight

        _MainWindow.popContextMenu.PlacementTarget = kheMail

        Dim posM As System.Windows.Point = PointToScreen(Mouse.GetPosition(kheMail))
        Dim posT As System.Windows.Point = PointToScreen(Mouse.GetPosition(Me))
        Dim posDT As System.Windows.Point = PointToScreen(Mouse.GetPosition(Nothing))
        Dim posD As System.Drawing.Point = System.Windows.Forms.Cursor.Position

        Dim pL As Double = posD.X - posDT.X - (posM.X * -1)
        Dim pR As Double = posD.Y - posDT.Y - (posM.Y * -1)


        _MainWindow.lvContextMenu.Margin = New Thickness(pL, pR, 0, 0)
    End Sub

    Public Function kheMail_ContextMenu(ByVal obj As Object) As Boolean
        Return False
    End Function

    Private Sub kheMail_Navigating(ByVal sender As Object, ByVal e As Navigation.NavigatingCancelEventArgs)
        ' Once the control is loaded, every navigation is cancelled, so the edited document is not
        ' replaced.
        If kheMail.IsLoaded Then
            e.Cancel = True
        End If

        ' A file URI whose extension, with the dot removed and upper-cased, names a
        ' SupportedImages member is inserted as an image; for example, "logo.png" is checked as
        ' "PNG".
        If e.Uri.IsFile Then
            Dim filePath As String = e.Uri.AbsolutePath
            Dim ext As String = Path.GetExtension(filePath).TrimStart("."c)

            If [Enum].IsDefined(GetType(SupportedImages), ext.ToUpper) Then
                Editor.Styling.Image(filePath)
            End If
        End If
    End Sub

    Private Sub kheMail_PreviewKeyDown(ByVal sender As Object,
                                       ByVal e As System.Windows.Input.KeyEventArgs)
        ' With more than two entries, Ctrl+Z goes through and is flagged for kheMail_KeyUp;
        ' otherwise it is swallowed. Only the left Ctrl key counts.
        If e.Key = Key.Z Then
            If Keyboard.IsKeyDown(Key.LeftCtrl) Then
                If UndoList.Count > 2 Then
                    _Undo = True
                Else
                    e.Handled = True
                    _Return = True
                End If

                Exit Sub
            End If
        ElseIf e.Key = Key.V Then
            If Keyboard.IsKeyDown(Key.LeftCtrl) Then
                doTheWholeHTMLAction()
                e.Handled = True
                Exit Sub
            End If
        ElseIf e.Key = Key.Tab Then
            'For blank
            If Keyboard.IsKeyDown(Key.LeftCtrl) Then
                kheMail.Write("&thinsp;")
            ElseIf Keyboard.IsKeyDown(Key.LeftShift) Then
                kheMail.Write("&emsp;")
            Else
                kheMail.Write("&ensp;")
            End If

            e.Handled = True
            Exit Sub
        ElseIf e.Key = Key.F5 Then
            e.Handled = True
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Losing activation with text selected and no "selection" element calls CreateSelection, and
    ''' SelectionCreate is logged when it returns True. Exceptions are swallowed.
    ''' </summary>
    Private Sub Window_Deactivated(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Editor.Selection.Range Is Nothing Then
                Exit Sub
            End If


            If Editor.Selection.Range.text <> "" Then
                If Editor.Doc.getElementById("selection") Is Nothing Then
                    If Editor.Styling.CreateSelection() Then
                        If UndoList.Count = 0 Then
                            UndoList.Add(HistoryType.SelectionCreate)
                            Console.WriteLine("Deactivated: New")
                        Else
                            Dim lastAction As HistoryType = UndoList(UndoList.Count - 1)

                            UndoList.Add(HistoryType.SelectionCreate)
                            Console.WriteLine("Deactivated: Added")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Window_Activated(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Regaining activation clears that selection; SelectionClear is logged only when
            ' ClearSelection returns True.
            If Editor.Styling.ClearSelection() Then
                If UndoList.Count = 0 Then
                    UndoList.Add(HistoryType.SelectionClear)
                    Console.WriteLine("Activated: New")
                Else
                    Dim lastAction As HistoryType = UndoList(UndoList.Count - 1)

                    UndoList.Add(HistoryType.SelectionClear)
                    Console.WriteLine("Activated: Added")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
