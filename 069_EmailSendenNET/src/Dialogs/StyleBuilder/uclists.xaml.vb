' Edits the list-style-type, list-style-position and list-style-image entries of a shared string
' dictionary through a WPF style-builder page. On Loaded, it binds the bullet-style and position
' combo boxes to display/value pair lists, resets every control, then reads any existing entries
' to choose the list type, bullet style, position and image. FlushContent writes the dictionary
' back from the current control state. The checkbox and radio handlers call each other so that the
' bullet group, the custom-bullet checkbox and the image radio button each gate the controls below
' them.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls

Namespace Dialogs.StyleBuilder
<ToolboxItem(False)>
<FormSelectorPage("Lists", "list-style-type,list-style-position,list-style-image")>
Partial Public Class ucLists
    Inherits UserControl
    Implements IEditorStylePage

#Region "Member Variables"

    ''' <summary>
    ''' Held by reference, so the writes in FlushContent reach the caller's dictionary.
    ''' </summary>
    Private ReadOnly _dict As Dictionary(Of String, String)

    ''' <summary>
    ''' Loaded maps a stored value to its position in this list, so the order of entries decides
    ''' which combo index gets selected.
    ''' </summary>
    Private ReadOnly _listStyleType As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))

    Private ReadOnly _listStylePosition As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))

#End Region

#Region "Constructor"

    Public Sub New(dict As Dictionary(Of String, String))
        _dict = dict

        ' The empty value means that choosing "<Not Set>" with bullets writes an empty
        ' list-style-type entry rather than omitting the key.
        _listStyleType.Add(New KeyValuePair(Of String, String)("<Not Set>", ""))
        _listStyleType.Add(New KeyValuePair(Of String, String)("Circle", "circle"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("Disc", "disc"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("Square", "square"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("1 2 3 4", "decimal"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("i ii iii iv", "lower-roman"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("I II III IV", "upper-roman"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("a b c d", "lower-alpha"))
        _listStyleType.Add(New KeyValuePair(Of String, String)("A B C D", "upper-alpha"))

        _listStylePosition.Add(New KeyValuePair(Of String, String)("<Not Set>", ""))
        _listStylePosition.Add(New KeyValuePair(Of String, String)("Outside (text is indented in)", "outside"))
        _listStylePosition.Add(New KeyValuePair(Of String, String)("Inside (text is not indented)", "inside"))

        InitializeComponent()
    End Sub

#End Region

#Region "IEditorStyleControl Members"

    ''' <summary>
    ''' Removing all three keys first ensures that a key not rewritten below is cleared. List type
    ''' index 0 writes nothing, and index 2 writes only list-style-type "none".
    ''' </summary>
    Public Sub FlushContent() Implements IEditorStylePage.FlushContent
        _dict.Remove("list-style-type")
        _dict.Remove("list-style-position")
        _dict.Remove("list-style-image")

        If CbListType.SelectedIndex <= 0 Then Return

        If CbListType.SelectedIndex = 1 Then
            _dict("list-style-type") = DirectCast(CbBulletStyle.SelectedValue, String)
            _dict("list-style-position") = DirectCast(CbBulletPosition.SelectedValue, String)

            ' IsChecked is a nullable Boolean, so only an explicit True counts. A checked custom
            ' bullet writes the path text when the image radio is chosen, otherwise "none".
            If CbxCustomBullet.IsChecked.HasValue AndAlso CbxCustomBullet.IsChecked.Value Then
                _dict("list-style-image") = If(RbImage.IsChecked.HasValue AndAlso RbImage.IsChecked.Value, TbBulletImage.Text, "none")
            End If
        Else
            _dict("list-style-type") = "none"
        End If
    End Sub

#End Region

#Region "Form Events"

    Private Sub ucLists_Loaded(sender As Object, e As RoutedEventArgs)
        AddHandler GbBullets.IsEnabledChanged, AddressOf gbBullets_EnabledChanged

        ' Controls are reset to defaults before reading the dictionary, so a missing key leaves
        ' its control at the default.
        CbBulletStyle.ItemsSource = _listStyleType
        CbBulletStyle.DisplayMemberPath = "Key"
        CbBulletStyle.SelectedValuePath = "Value"
        CbBulletStyle.SelectedIndex = 0

        CbBulletPosition.ItemsSource = _listStylePosition
        CbBulletPosition.DisplayMemberPath = "Key"
        CbBulletPosition.SelectedValuePath = "Value"
        CbBulletPosition.SelectedIndex = 0

        CbListType.SelectedIndex = 0

        RbImage.IsChecked = True
        CbxCustomBullet.IsChecked = False

        Dim val = ""

        ' For example, "Upper-Roman" matches index 6, which sets list type 1 and bullet style 6.
        ' An unmatched value leaves the defaults, and an empty stored value matches "<Not Set>" at
        ' index 0.
        If _dict.TryGetValue("list-style-type", val) Then
            If String.Equals(val, "none", StringComparison.InvariantCultureIgnoreCase) Then
                CbListType.SelectedIndex = 2
            Else
                Dim i = 0
                Dim n = _listStyleType.Count
                While i < n
                    If String.Equals(val, _listStyleType(i).Value, StringComparison.InvariantCultureIgnoreCase) Then
                        CbListType.SelectedIndex = 1
                        CbBulletStyle.SelectedIndex = i
                        Exit While
                    End If
                    i += 1
                End While
            End If
        End If

        ' A matching position forces list type 1, even if list-style-type was "none" and had set
        ' index 2.
        If _dict.TryGetValue("list-style-position", val) Then
            Dim i = 0
            Dim n = _listStylePosition.Count
            While i < n
                If String.Equals(val, _listStylePosition(i).Value, StringComparison.InvariantCultureIgnoreCase) Then
                    CbListType.SelectedIndex = 1
                    CbBulletPosition.SelectedIndex = i
                    Exit While
                End If
                i += 1
            End While
        End If

        ' Any image entry forces bullets and a checked custom bullet. "none" selects the no-image
        ' radio, and any other text is taken as the image path.
        If Not _dict.TryGetValue("list-style-image", val) Then Return
        CbListType.SelectedIndex = 1
        CbxCustomBullet.IsChecked = True
        If String.Equals(val, "none", StringComparison.InvariantCultureIgnoreCase) Then
            RbNone.IsChecked = True
        Else
            RbImage.IsChecked = True
            TbBulletImage.Text = val
        End If
    End Sub

    Private Sub gbBullets_EnabledChanged(sender As Object, dependencyPropertyChangedEventArgs As DependencyPropertyChangedEventArgs)
        ' Re-applies the checkbox and radio gating to the child controls whenever the group
        ' becomes enabled again.
        If GbBullets.IsEnabled Then cbxCustomBullet_CheckedChanged(Me, New RoutedEventArgs())
    End Sub

    Private Sub cbListType_SelectionChanged(sender As Object, e As RoutedEventArgs)
        ' Only list type index 1 (bullets) enables the bullet group.
        GbBullets.IsEnabled = CbListType.SelectedIndex = 1
    End Sub

    Private Sub btSelectImage_Click(sender As Object, e As RoutedEventArgs)
        Dim fileDlg As New Microsoft.Win32.OpenFileDialog
        If fileDlg.ShowDialog() Then
            TbBulletImage.Text = fileDlg.FileName
        End If
    End Sub

    Private Sub cbxCustomBullet_CheckedChanged(sender As Object, e As RoutedEventArgs)
        ' The nested helper assigns one flag to four IsEnabled properties. The radio handler then
        ' narrows the text box and button to the image case.
        RbImage.IsEnabled = InlineAssignHelper(RbNone.IsEnabled, InlineAssignHelper(TbBulletImage.IsEnabled, InlineAssignHelper(BtSelectImage.IsEnabled, CbxCustomBullet.IsChecked.HasValue AndAlso CbxCustomBullet.IsChecked.Value)))
        rbImage_CheckedChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub rbImage_CheckedChanged(sender As Object, e As EventArgs)
        ' The path text box and browse button need both the custom-bullet checkbox and the image
        ' radio checked.
        TbBulletImage.IsEnabled = InlineAssignHelper(BtSelectImage.IsEnabled, RbImage.IsChecked.HasValue AndAlso RbImage.IsChecked.Value AndAlso CbxCustomBullet.IsChecked.HasValue AndAlso CbxCustomBullet.IsChecked.Value)
    End Sub

#End Region

    ''' <summary>
    ''' Assigns the value through the ByRef target and returns it, which lets the assignments be
    ''' chained.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function

End Class
End Namespace
