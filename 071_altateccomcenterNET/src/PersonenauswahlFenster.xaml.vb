' A modal-style window for picking a person from the users that ComcenterSQL.GibAnwender returns,
' with a default title about copying an email. The list is filled when it loads. The window binds
' to itself. Cancelling through the button or F3 runs Abbruch, which clears Anwender and sets
' Abgebrochen to True before closing. Continuing through the button, F4, Enter or a double-click
' on a list item only closes the window, so Abgebrochen stays False. Every handler catches its own
' exceptions and passes them to WriteErrLog instead of rethrowing.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex

Public Class PersonenauswahlFenster
  Private _Anwender As SUser
  Public Property Anwender() As SUser
    Get
      Return _Anwender
    End Get
    Set(ByVal value As SUser)
      _Anwender = value
    End Set
  End Property

  ''' <summary>
  ''' Starts False and is set to True only by Abbruch, so callers can tell a cancel apart from any
  ''' other way of closing.
  ''' </summary>
  Private _Abgebrochen As Boolean = False
  Public Property Abgebrochen() As Boolean
    Get
      Return _Abgebrochen
    End Get
    Set(ByVal value As Boolean)
      _Abgebrochen = value
    End Set
  End Property

  Private _Titel As String
  Public Property Titel() As String
    Get
      Return _Titel
    End Get
    Set(ByVal value As String)
      _Titel = value
    End Set
  End Property

  Public Sub New(Optional ByVal titelParam As String = "Email kopieren zu...")
    Try
      ' Titel raises no change notification, so it is assigned before InitializeComponent and the
      ' DataContext assignment, which lets the bindings read the final value.
      Me.Titel = titelParam

      InitializeComponent()
      Me.DataContext = Me
      listviewPersonen.Focus()
    Catch ex As Exception
      WriteErrLog(ex, "New", "")
    End Try
  End Sub

  ''' <summary>
  ''' Every theme branch clones the same base brush, so the theme does not change the result today.
  ''' Cloning lets the 25% opacity be applied without changing the shared AltatecFarben brush.
  ''' </summary>
  Public Shared ReadOnly Property ListItemBackgroundBrush() As System.Windows.Media.Brush
    Get
      Dim hintergrund As System.Windows.Media.SolidColorBrush = Nothing
      Select Case LantelixThemeManager.Theme
        Case Enums.Theme.Dunkel
          hintergrund = AltatecFarben.EMISFC.Clone()
        Case Enums.Theme.Hell
          hintergrund = AltatecFarben.EMISFC.Clone()
        Case Enums.Theme.Gruen
          hintergrund = AltatecFarben.EMISFC.Clone()
        Case Enums.Theme.Blau
          hintergrund = AltatecFarben.EMISFC.Clone()
        Case Else
          hintergrund = AltatecFarben.EMISFC.Clone()
      End Select
      hintergrund.Opacity = 0.25
      Return hintergrund
    End Get
  End Property

  Private Sub listviewPersonen_Loaded(sender As Object, e As RoutedEventArgs) Handles listviewPersonen.Loaded
    Try
      Dim imageLoader As New ImageHelper
      Dim people As New List(Of SUser)

      ' Each database user is copied into a new SUser that carries only Name and an Icon looked up
      ' by that name. The list items therefore do not share instances with the result of
      ' GibAnwender.
      For Each DBUser As SUser In ComcenterSQL.GibAnwender
        people.Add(New SUser With {.Name = DBUser.Name, .Icon = imageLoader.getUserPic(DBUser.Name)})
      Next

      listviewPersonen.ItemsSource = people

      ' The first entry is preselected only when the list is non-empty. This avoids setting
      ' SelectedIndex on an empty list.
      If listviewPersonen.Items.Count > 0 Then
        listviewPersonen.SelectedIndex = 0
        listviewPersonen.Focus()
      End If
    Catch ex As Exception
      WriteErrLog(ex, "listviewPersonen_Loaded", "")
    End Try
  End Sub

  Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
    Try
      Abbruch()
    Catch ex As Exception
      WriteErrLog(ex, "btnAbbruch_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Shared by the cancel button and F3, so both leave the same state: no Anwender and Abgebrochen
  ''' True.
  ''' </summary>
  Private Sub Abbruch()
    Try
      Anwender = Nothing
      Abgebrochen = True
      Me.Close()
    Catch ex As Exception
      WriteErrLog(ex, "Abbruch", "")
    End Try
  End Sub

  Private Sub PersonenauswahlFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    Try
      Select Case e.Key
        Case Key.F3
          Abbruch()
        ' Closes without touching Anwender or Abgebrochen, the same as btnWeiter_Click.
        Case Key.F4, Key.Enter
          Close()
      End Select
    Catch ex As Exception
      WriteErrLog(ex, "PersonenauswahlFenster_KeyDown", "")
    End Try
  End Sub

  Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
    Try
      Me.Close()
    Catch ex As Exception
      WriteErrLog(ex, "btnWeiter_Click", "")
    End Try
  End Sub

  Private Sub myListbox_OnPreviewMouseDoubleClick(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
    Try
      ' Find the Listboxitem related to the clicked element.
      Dim clickedItem As ListBoxItem = CType(ItemsControl.ContainerFromElement(CType(sender, ItemsControl), CType(e.OriginalSource, DependencyObject)), ListBoxItem)

      ' Check whether there was a Listboxitem selected.
      If clickedItem IsNot Nothing Then
        Me.Close()
      End If

    Catch ex As Exception
      WriteErrLog(ex, "myListbox_OnPreviewMouseDoubleClick", "")
    End Try
  End Sub

End Class
