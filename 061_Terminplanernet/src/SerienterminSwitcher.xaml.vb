' Runs a multi-page wizard for creating series appointments inside one Telerik-themed window. Each
' page is a UserControl placed into ContentPanel, and its Tag string sets the page kind, the back
' button, the page label and whether ComboPanel shows. The Weiter and Zurück buttons branch on
' that page kind to handlers that read the current Page1Model from the active control and hand a
' new page plus that model to Switcher.Switch. The constructor registers this window as
' Switcher.pageSwitcher before the first switch to MainMenu. Option Compare Text makes the Tag
' string cases match without regard to case.
Option Compare Text
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports brinoFen
Imports Telerik.Windows.Controls

Public Class SerienterminSwitcher


    ''' <summary>
    ''' Page kinds the window can show; activePage holds one and the button handlers branch on it.
    ''' </summary>
    Private Enum Pages
        MainMenu = 0
        Page1
        Page11
        SerienControl
        ComboControl
    End Enum

    ''' <summary>
    ''' Stores the user items and categories before InitializeComponent, so they are set before any
    ''' page is shown. It then registers the window with Switcher and opens MainMenu, and applies
    ''' the registry theme and a white background afterwards.
    ''' </summary>
    Sub New(ByVal userItems As ObservableCollection(Of brinoFen.UserSelectionItem), ByRef categories As ObservableCollection(Of Category))
        UserSelItems = userItems
        Kategorien = categories
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Switcher.pageSwitcher = Me
        Switcher.Switch(New MainMenu)
        Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
        setStyle()
        Me.Background = Brushes.White

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub Navigate(nextPage As System.Windows.Controls.UserControl)
        Anpassen(nextPage)
    End Sub

    ''' <summary>
    ''' Shows the page first and only then passes state through ISwitchable.UtilizeState, so the
    ''' control already sits in ContentPanel when it receives the model.
    ''' </summary>
    Public Sub Navigate(nextPage As System.Windows.Controls.UserControl, state As Object)
        Anpassen(nextPage)
        Dim c As ISwitchable = CType(nextPage, ISwitchable)
        If c IsNot Nothing Then
            c.UtilizeState(state)
        End If
    End Sub

    ''' <summary>
    ''' Stellt das entsprechende LayoutBlockResult ein
    ''' und lädt den ensprechendenl Inhalt
    ''' </summary>
    ''' <param name="nextPage"></param>
    ''' <remarks></remarks>
    Private Sub Anpassen(nextPage As System.Windows.Controls.UserControl)
        activeControl = nextPage
        ' ComboPanel is collapsed on every switch, and only the ComboControl case shows it again.
        ComboPanel.Visibility = Visibility.Collapsed
        ' A Tag that matches no case leaves activePage, the back button and the label as the
        ' previous page set them, yet the new control is still shown.
        Select Case nextPage.Tag
            Case "MainMenu"
                activePage = Pages.MainMenu
                btnZurueck.Visibility = Visibility.Collapsed
                txtSeite.Text = My.Resources.Serientermine.LabelSeite1
            Case "Page1"
                activePage = Pages.Page1
                btnZurueck.Visibility = Visibility.Visible
                txtSeite.Text = My.Resources.Serientermine.LabelSeite2
            Case "Page11"
                activePage = Pages.Page11
                btnZurueck.Visibility = Visibility.Visible
                txtSeite.Text = My.Resources.Serientermine.LabelSeite2
            Case "ComboControl"
                activePage = Pages.ComboControl
                btnZurueck.Visibility = Visibility.Visible
                ComboPanel.Visibility = Visibility.Visible
                txtSeite.Text = My.Resources.Serientermine.LabelSeite2
            Case "SerienControl"
                activePage = Pages.SerienControl
                btnZurueck.Visibility = Visibility.Visible
                txtSeite.Text = My.Resources.Serientermine.LabelSeite3
        End Select
        ' Clearing first keeps exactly one page in ContentPanel.
        ContentPanel.Children.Clear()
        ContentPanel.Children.Add(nextPage)
    End Sub

    ''' <summary>
    ''' Setzt den Style nach den übergebenen Registry-Einstellungen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setStyle()
        ' When no registry value is set, "altatec" is used. Any value not listed here leaves the
        ' window's theme unchanged.
        Select Case altatecClass.getREG("altatec_style", "altatec").ToLower
            Case "altatec"
                StyleManager.SetTheme(Me, New Windows8Theme)
            Case "office_blue"
                StyleManager.SetTheme(Me, New Office_BlueTheme)
            Case "office_black"
                StyleManager.SetTheme(Me, New Office_BlackTheme)
        End Select
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        ' Each page kind has its own Weiter handler, and that handler decides whether and where to
        ' switch.
        Select Case activePage
            Case Pages.MainMenu
                menuButton_OK_Click()
            Case Pages.Page1
                page1_OK_Click()
            Case Pages.Page11
                page11_OK_Click()
            Case Pages.ComboControl
                comboControl_OK_Click()
            Case Pages.SerienControl
                serienterminControl_OK_Click()
        End Select
    End Sub

    Private Sub btnZurueck_Click(sender As Object, e As RoutedEventArgs) Handles btnZurueck.Click
        ' MainMenu has no case because Anpassen collapses the back button there.
        Select Case activePage
            Case Pages.Page1
                page1_RE_Click()
            Case Pages.Page11
                page11_RE_Click()
            Case Pages.SerienControl
                serienterminControl_RE_Click()
            Case Pages.ComboControl
                comboControl_RE_Click()
        End Select
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Close()
    End Sub

    ''' <summary>
    ''' This handler and the next two require the active control to be a KomiSerienControl; CType
    ''' throws InvalidCastException for any other page.
    ''' </summary>
    Private Sub btnMinus_Click(sender As Object, e As RoutedEventArgs) Handles btnMinus.Click
        CType(activeControl, KomiSerienControl).btnMinus_Click()
    End Sub

    Private Sub btnPlus_Click(sender As Object, e As RoutedEventArgs) Handles btnPlus.Click
        CType(activeControl, KomiSerienControl).btnPlus_Click()
    End Sub

    Private Sub btnBearbeiten_Click(sender As Object, e As RoutedEventArgs) Handles btnBearbeiten.Click
        CType(activeControl, KomiSerienControl).PopulateCalendar()
    End Sub

    ''' <summary>
    ''' Welche Seite wird geöffnet, nachdem der Weiterbutten gedrückt wurde
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub menuButton_OK_Click()
        Dim control = CType(activeControl, MainMenu)
        model = control.model

        ' MenuIndex records the chosen mode so serienterminControl_RE_Click can rebuild the same
        ' page. For example, Monthly sets 1 and opens Page11(1), and Zurück from the final page
        ' with MenuIndex 1 opens Page11(1) again. Index 4 is never set here.
        Select Case control.Mode
            Case Serientermin.MenuItem.Weekly
                model.MenuIndex = 0
                Switcher.Switch(New Page1, model)

            Case Serientermin.MenuItem.Monthly
                model.MenuIndex = 1
                Switcher.Switch(New Page11(1), model)

            Case Serientermin.MenuItem.Yearly
                model.MenuIndex = 2
                Switcher.Switch(New Page11(2), model)

            Case Serientermin.MenuItem.Xly
                model.MenuIndex = 3
                Switcher.Switch(New Page11(3), model)

            Case Serientermin.MenuItem.Combined
                model.MenuIndex = 5
                Switcher.Switch(New KomiSerienControl, model)
        End Select

    End Sub

    ''' <summary>
    ''' Welche Seite wird geöffnet, nachdem der Weiterbutten gedrückt wurde
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub page1_OK_Click()
        Dim c As Page1 = activeControl
        model = c.getChangedModel()
        ' When checkTimes returns False nothing happens here and the wizard stays on Page1,
        ' although model already holds the edited values.
        If Page11.checkTimes(model) = True Then

            ' A weekly series needs at least one weekday; with none selected, only a hint is shown
            ' and the page stays.
            If model.Tage.Count = 0 Then
                altatecClass.MsgBox2(My.Resources.Serientermine.MsgWochentag,
                                  Windows.MessageBoxButton.OK,
                                  My.Resources.MainWindowResources.MsgHinweisTitel,
                                  MessageBoxImage.Information, MessageBoxOptions.None)
            Else

                Switcher.Switch(New SerienTerminUserControl, model)

            End If
        End If
    End Sub

    Private Sub page1_RE_Click()
        Dim c As Page1 = activeControl
        ' The edited model is read before going back, so MainMenu receives the current choices.
        model = c.getChangedModel()
        Switcher.Switch(New MainMenu, model)
    End Sub

    Private Sub page11_OK_Click()
        Dim control As Page11 = CType(activeControl, Page11)
        model = control.Model
        ' Page11 drives its own next step through okButton_Click, and this window only keeps its
        ' model.
        control.okButton_Click()
    End Sub

    Private Sub page11_RE_Click()
        Dim control As Page11 = CType(activeControl, Page11)
        model = control.Model
        Switcher.Switch(New MainMenu, model)
    End Sub

    Private Sub serienterminControl_OK_Click()
        Dim c As SerienTerminUserControl = activeControl
        model = c.Model
        ' An empty or missing subject blocks saving and keeps the window open on the final page.
        If String.IsNullOrEmpty(model.Termin.Subject) Then
            altatecClass.MsgBox2(My.Resources.Serientermine.MsgBetreff, Windows.MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End If
        'Termine erstellen
        c.serientermineSpeichern()

        ' The window closes only after serientermineSpeichern returns.
        Close()
    End Sub


    Private Sub serienterminControl_RE_Click()
        Dim control As SerienTerminUserControl = CType(activeControl, SerienTerminUserControl)
        model = control.Model
        ' Maps MenuIndex back to the page that produced the model; 4 opens KalenderFenster with an
        ' empty date list, and any other value leaves the current page in place.
        Select Case model.MenuIndex
            Case 0
                Switcher.Switch(New Page1, model)
            Case 1
                Switcher.Switch(New Page11(1), model)
            Case 2
                Switcher.Switch(New Page11(2), model)
            Case 3
                Switcher.Switch(New Page11(3), model)
            Case 4
                Switcher.Switch(New KalenderFenster(New List(Of Date)), model)
            Case 5
                Switcher.Switch(New KomiSerienControl, model)
        End Select
    End Sub

    Private Sub comboControl_OK_Click()
        Dim c As KomiSerienControl = activeControl
        ' KomiSerienControl.Weiter returns the model, and no Switch is called from this window.
        model = c.Weiter()
    End Sub

    Private Sub comboControl_RE_Click()
        Dim control As KomiSerienControl = activeControl
        model = control.Model

        Switcher.Switch(New MainMenu, model)
    End Sub

    Private Sub SerienterminSwitcher_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key

            ' F3 closes the window like Abbruch, without saving.
            Case (Key.F3)
                Me.Close()

        End Select
    End Sub


#Region " Fields "
    Private _UserSelItems As ObservableCollection(Of UserSelectionItem)
    Private _Kategorien As ObservableCollection(Of Category)
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Holds the collection reference the caller passed to the constructor; the setter replaces the
    ''' reference and copies no items.
    ''' </summary>
    Public Property UserSelItems As ObservableCollection(Of UserSelectionItem)
        Get
            Return Me._UserSelItems
        End Get
        Set(value As ObservableCollection(Of UserSelectionItem))
            Me._UserSelItems = value
        End Set
    End Property
    Public Property Kategorien As ObservableCollection(Of Category)
        Get
            Return Me._Kategorien
        End Get
        Set(value As ObservableCollection(Of Category))
            Me._Kategorien = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Set only in Anpassen, and read by the Weiter and Zurück handlers to choose the step.
    ''' </summary>
    Private activePage As Pages
    Private _model As Page1Model
    ''' <summary>
    ''' Latest Page1Model taken from the active control; each handler refreshes it before handing it
    ''' to the next page.
    ''' </summary>
    Private Property model As Page1Model
        Get
            Return _model
        End Get
        Set(ByVal value As Page1Model)
            _model = value
        End Set
    End Property
    ''' <summary>
    ''' The control currently shown in ContentPanel; the handlers cast it to the type that matches
    ''' activePage.
    ''' </summary>
    Private activeControl As System.Windows.Controls.UserControl
End Class
