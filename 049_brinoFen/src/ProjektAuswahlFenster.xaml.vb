' Presents the rows of the projektgruppen table in a grid so the user can pick a project,
' returning the choice through three public properties. On load, every row goes into
' kompletteListe. proLst holds the open or closed subset selected by the radio buttons, and the
' four search boxes narrow that subset through GetFilteredList each time their text changes.
' Weiter copies the selected row into the properties before closing, while Abbrechen closes
' without touching them. With Option Compare Text, the = comparisons on strings in this file
' ignore case.
Option Compare Text

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Telerik.Windows.Controls.GridView

Public Class ProjektAuswahlFenster


    ''' <summary>
    ''' Read by the caller after the window closes; they change only when Weiter runs with a row
    ''' selected, otherwise they keep their earlier values (0 or Nothing on a new window).
    ''' </summary>
    Public Property Nummer As Long
    Public Property Projektnummer As String
    Public Property Projektbeschreibung As String

    ''' <summary>
    ''' One grid row built from a projektgruppen record; string fields are never Nothing because
    ''' tabelle_Loaded maps DBNull to "".
    ''' </summary>
    Private Class Projekt
        Public Property Nummer As Long
        Public Property Projektnummer As String
        Public Property Projektbeschreibung As String
        Public Property Leiter As String
        Public Property Projektkunde As String
        Public Property Projektfirmenbezeichnung As String
        Public Property Emisnummer As String
        Public Property Abgeschlossen As Boolean
    End Class


    Private farben As New AltatecFarben

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        'Masken zentrieren
        Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen

        'IN einer Listbox immer mit Tab navigieren
        CType(tabelle, GridViewDataControl).KeyboardCommandProvider = New MyGridViewKeyboardProvider(tabelle)
    End Sub

    ''' <summary>
    ''' F3 cancels and F4 confirms anywhere in the window; Enter and double-click on the grid also
    ''' confirm.
    ''' </summary>
    Private Sub ProWin_KeyUp(sender As Object, e As KeyEventArgs) Handles ProWin.KeyUp
        Select Case e.Key

            Case Key.F3
                Abbrechen()

            Case Key.F4
                Weiter()


        End Select
    End Sub
    Private Sub Abbrechen()
        Me.Close()
    End Sub
    Private Sub Weiter()

        ' Without a selection the window just closes, which to the caller looks the same as
        ' cancelling.
        If IsNothing(tabelle.SelectedItem) = False Then
            Projektnummer = CType(tabelle.SelectedItem, Projekt).Projektnummer
            Projektbeschreibung = CType(tabelle.SelectedItem, Projekt).Projektbeschreibung
            Nummer = CType(tabelle.SelectedItem, Projekt).Nummer

        End If


        Me.Close()

    End Sub


    ''' <summary>
    ''' Current open or closed subset that the search boxes filter; replaced by the radio buttons
    ''' and during load.
    ''' </summary>
    Private proLst As New List(Of Projekt)
    ''' <summary>
    ''' Every loaded project, kept so that switching between open and closed needs no new query.
    ''' </summary>
    Private kompletteListe As List(Of Projekt)
    Private s As String

    Private Sub tabelle_Loaded(sender As Object, e As RoutedEventArgs) Handles tabelle.Loaded
        ' Turns DBNull or Nothing into "" so the ToLower calls in GetFilteredList never meet a
        ' null string.
        Dim dbNull = Function(value As Object) If(IsDBNull(value) Or value Is Nothing, "", value)


        kompletteListe = New List(Of Projekt)

        Dim dt = getDataTable("SELECT Projektnummer, Projektbeschreibung, Leiter, ProjektKunde, Projektfirmenbezeichnung, AbgeschlossenJN, Nummer FROM projektgruppen;", s, "")
        If IsNothing(dt) = False Then
            For Each zeile As DataRow In dt.Rows

                Dim abgesch = False

                ' A NULL flag leaves the project open; any non-zero value, such as 1 or -1, marks
                ' it closed.
                If IsDBNull(zeile("AbgeschlossenJN")) = False Then


                    If Not zeile("AbgeschlossenJN") = 0 Then
                        abgesch = True
                    Else
                        abgesch = False

                    End If
                End If

                ' A row that fails to convert is logged and skipped, and the loop goes on with the
                ' next row.
                Try

                    kompletteListe.Add(New Projekt With {
                                            .Projektnummer = dbNull(zeile(0)),
                                            .Projektbeschreibung = dbNull(zeile(1)),
                                            .Leiter = dbNull(zeile(2)),
                                            .Projektkunde = dbNull(zeile(3)),
                                            .Projektfirmenbezeichnung = dbNull(zeile(4)),
                                            .Abgeschlossen = abgesch,
                                        .Nummer = If(IsDBNull(zeile("Nummer")) = False, zeile("Nummer"), 0)})


                Catch ex As Exception
                    WriteErrLog(ex, "Projektauswahl/tabelleLoaded", "")
                End Try


            Next
        End If

        Try

            ' A preset global project number opens the window already searched for that project
            ' instead of listing the open ones.
            If gProjektNo.Trim <> "" Then
                ' Setting the text fires txtSucheProjektNr_TextChanged at once with the old
                ' proLst; the next lines replace that result.
                txtSucheProjektNr.Text = gProjektNo
                ' Thanks to Option Compare Text this match ignores case, so "p12" finds "P12",
                ' whether the project is open or closed.
                proLst = kompletteListe.Where(Function(p) p.Projektnummer = gProjektNo).ToList
                tabelle.ItemsSource = GetFilteredList(proLst)
                ' Later edits to the search boxes then work on the open projects rather than only
                ' on the preset match.
                proLst = kompletteListe.Where(Function(p) p.Abgeschlossen = False).ToList
            Else

                LadeOffeneProjekte()
                tabelle.ItemsSource = proLst
            End If

        Catch ex As Exception
            WriteErrLog(ex, "ProjektAuswahlFenster_Loaded", "")
        End Try
    End Sub

    Private Sub tabelle_KeyUp(sender As Object, e As KeyEventArgs) Handles tabelle.KeyUp
        Select Case e.Key


            Case Key.Enter
                Weiter()

        End Select
    End Sub
    Private Sub AbbruchRB_Click(sender As Object, e As RoutedEventArgs) Handles AbbruchRB.Click
        Abbrechen()
    End Sub
    Private Sub WeiterRB_Click(sender As Object, e As RoutedEventArgs) Handles WeiterRB.Click
        Weiter()
    End Sub

    ''' <summary>
    ''' Each search box change filters the current proLst again with all four boxes, not just the
    ''' edited one.
    ''' </summary>
    Private Sub txtSucheProjektNr_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSucheProjektNr.TextChanged
        tabelle.ItemsSource = GetFilteredList(proLst)
    End Sub
    Private Sub txtSucheProjektBeschreibung_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSucheProjektBeschreibung.TextChanged
        tabelle.ItemsSource = GetFilteredList(proLst)
    End Sub
    Private Sub txtSucheProjektleiter_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSucheProjektleiter.TextChanged
        tabelle.ItemsSource = GetFilteredList(proLst)
    End Sub
    Private Sub txtSucheAltatecNrOderFirma_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSucheAltatecNrOderFirma.TextChanged
        tabelle.ItemsSource = GetFilteredList(proLst)
    End Sub

    Private Sub tabelle_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles tabelle.MouseDoubleClick
        Weiter()
    End Sub

    Private Sub radiobuttonOffene_Click(sender As Object, e As RoutedEventArgs) Handles radiobuttonOffene.Click
        LadeOffeneProjekte()
    End Sub

    Private Sub radiobuttonAbgeschlossene_Click(sender As Object, e As RoutedEventArgs) Handles radiobuttonAbgeschlossene.Click
        LadeAbgeschlosseneProjekte()
    End Sub

    ''' <summary>
    ''' Used by the radio button and at load; the active search text still applies to the new
    ''' subset.
    ''' </summary>
    Private Sub LadeOffeneProjekte()
        Try

            proLst = kompletteListe.Where(Function(p) p.Abgeschlossen = False).ToList
            tabelle.ItemsSource = GetFilteredList(proLst)
        Catch ex As Exception
            WriteErrLog(ex, "LadeOffeneProjekte", "")
        End Try
    End Sub

    Private Sub LadeAbgeschlosseneProjekte()
        Try

            proLst = kompletteListe.Where(Function(p) p.Abgeschlossen = True).ToList
            tabelle.ItemsSource = GetFilteredList(proLst)
        Catch ex As Exception
            WriteErrLog(ex, "LadeAbgeschlosseneProjekte", "")
        End Try
    End Sub

    ''' <summary>
    ''' Combines the four boxes with And, so a row must satisfy every box that is filled; an empty
    ''' box matches everything. Matching ignores case because both sides are lowered.
    ''' </summary>
    Private Function GetFilteredList(projectList As List(Of Projekt)) As List(Of Projekt)
        Try
            ' The last box accepts a row when the company name contains the text or the customer
            ' starts with it, e.g. "ab" matches customer "Abel" but not "Kabel". VB's And and Or
            ' evaluate both sides.
            Dim filteredList = projectList.Where(Function(p) ((p.Projektnummer.ToLower().Contains(txtSucheProjektNr.Text.ToLower())) Or (String.IsNullOrEmpty(txtSucheProjektNr.Text))) And
                                                              ((p.Projektbeschreibung.ToLower().Contains(txtSucheProjektBeschreibung.Text.ToLower())) Or (String.IsNullOrEmpty(txtSucheProjektBeschreibung.Text))) And
                                                              ((p.Leiter.ToLower().Contains(txtSucheProjektleiter.Text.ToLower())) Or (String.IsNullOrEmpty(txtSucheProjektleiter.Text))) And
                                                              ((p.Projektfirmenbezeichnung.ToLower().Contains(txtSucheAltatecNrOderFirma.Text.ToLower())) Or (p.Projektkunde.ToLower().StartsWith(txtSucheAltatecNrOderFirma.Text.ToLower())) Or (String.IsNullOrEmpty(txtSucheAltatecNrOderFirma.Text)))
                                                          ).ToList()
            Return filteredList

        Catch ex As Exception
            WriteErrLog(ex, "GetFilteredList", "")
        End Try
        ' Reached only after an exception, so the grid then shows the subset unfiltered rather
        ' than empty.
        Return projectList
    End Function
End Class
