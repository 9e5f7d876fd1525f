' Lets the user pick PNG files, reads each file's pixel size into editable height and width boxes,
' and collects the results as ListBoxImageItem entries in a Shared collection bound to the list
' box. Because the collection is Shared, the caller can read ImageList after the window closes.
' Closing with the add button keeps the list, while abort or Escape set it to Nothing so the
' caller sees no result. Browse must come before Add: Add does nothing until a file has been
' chosen.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen

Public Class AddImagesWindow
#Region "ATTRIBUTES"
    Dim _NewImageSource As String
    ''' <summary>
    ''' Shared backing field, so each new window replaces the list held by the previous one.
    ''' </summary>
    Private Shared _ImageList As ObservableCollection(Of ListBoxImageItem)
    Public Shared Property ImageList As ObservableCollection(Of ListBoxImageItem)
        Get
            Return _ImageList
        End Get
        Set(ByVal value As ObservableCollection(Of ListBoxImageItem))
            _ImageList = value
        End Set
    End Property
    Private _SelectedImage As ListBoxImageItem

#End Region
    Public Sub New()
        InitializeComponent()
        _NewImageSource = Nothing
        ' A fresh, empty collection is created for every window instance.
        ImageList = New ObservableCollection(Of ListBoxImageItem)
        lbxImageList.ItemsSource = ImageList
    End Sub
#Region "FUNCTIONS"
    Private Function showOpenFileDialog(ByRef dialog As Microsoft.Win32.OpenFileDialog) As Boolean?
        dialog.InitialDirectory = Application.Current.StartupUri.AbsolutePath
        dialog.FileName = "Document" ' Default file name
        dialog.DefaultExt = ".png" ' Default file extension
        dialog.Filter = "PNG (.png)|*.png" ' Filter files by extension
        Return dialog.ShowDialog()
    End Function
#End Region
#Region "EVENTHANDLERS"
    Private Sub btnImageAdd_Click(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrEmpty(_NewImageSource) Then
            ' A blank or non-numeric entry falls back to 50 through TryParseInteger.
            Dim height As Integer = TryParseInteger(tbxHeight.Text)
            Dim width As Integer = TryParseInteger(tbxWidth.Text)

            Dim newImageItem As New ListBoxImageItem(_NewImageSource, height, width)
            _ImageList.Add(newImageItem)
            ' Clearing the path means a second Add click needs a new Browse, so the same pick is
            ' not added twice.
            _NewImageSource = Nothing
        End If
    End Sub
    Private Sub btnImageRemove_Click(sender As Object, e As RoutedEventArgs)
        If lbxImageList.SelectedItem IsNot Nothing Then
            _ImageList.Remove(lbxImageList.SelectedItem)
            ' After a removal, the first remaining item is selected, which raises SelectionChanged
            ' and refreshes the property boxes; with an empty list those boxes are cleared
            ' instead.
            If lbxImageList.Items.Count > 0 Then
                lbxImageList.SelectedItem = lbxImageList.Items.GetItemAt(0)
            Else
                tbxPropertiesImageHeight.Text = ""
                tbxPropertiesImageWidth.Text = ""
            End If
        End If
    End Sub
    Private Sub btnBrowse_Click(sender As Object, e As RoutedEventArgs)
        Dim dialog As New Microsoft.Win32.OpenFileDialog
        dialog.FileName = "Document" ' Default file name
        dialog.DefaultExt = ".png" ' Default file extension
        dialog.Filter = "png Images (.png)|*.png" ' Filter files by extension

        ' Show open file dialog box
        Dim result? As Boolean = dialog.ShowDialog()

        ' Process open file dialog box results
        If result = True Then
            ' Open document
            _NewImageSource = dialog.FileName

            'Get Image Dimensions
            Using bitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(dialog.FileName)

                ' Pixel dimensions become text through VB's implicit Integer-to-String conversion.
                ' The Using block disposes the bitmap, which releases the file.
                tbxHeight.Text = bitmap.Height
                tbxWidth.Text = bitmap.Width
            End Using
        End If
    End Sub
    Private Sub lbxImageList_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim lbx As ListBox = CType(sender, ListBox)
        Dim selectedImage As ListBoxImageItem = CType(lbx.SelectedItem, ListBoxImageItem)
        If selectedImage IsNot Nothing Then
            tbxPropertiesImageHeight.Text = selectedImage.ImageHeight
            tbxPropertiesImageWidth.Text = selectedImage.ImageWidth
        End If
    End Sub
    Private Sub btnAddImages_Click(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub
    Private Sub btnAbort_Click(sender As Object, e As RoutedEventArgs)
        cleanClose()
    End Sub
    Private Sub Window_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Escape Then cleanClose()
    End Sub
    Private Sub Window_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        ' Skipped while the previous height is 0, as on the first layout pass.
        If e.PreviousSize.Height > 0 Then
            ' The list box grows or shrinks by the same amount as the window. For example, a 200
            ' list in a window going from 400 to 450 becomes 250.
            Dim newHeight As Double = (lbxImageList.Height + e.NewSize.Height) - e.PreviousSize.Height
            If newHeight > 0 Then lbxImageList.Height = newHeight
        End If
    End Sub
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        brinoFen.TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
        Me.Background = brinoFen.AltatecFarben.AltatecHintergrund
    End Sub
#End Region
#Region " HELPERS"
    Private Function TryParseInteger(ByVal value As String) As Integer
        ' For example, "120" returns 120, while "abc" or "" returns 50.
        Dim errorValue As Integer = 50
        Dim result As Integer
        If Integer.TryParse(value, result) Then
            Return result
        Else
            Return errorValue
        End If
    End Function
    Private Sub cleanClose()
        ' Setting the list to Nothing tells the caller the dialog was cancelled.
        ImageList = Nothing
        Close()
    End Sub
#End Region
End Class
