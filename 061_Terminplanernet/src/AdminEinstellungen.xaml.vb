' Lets an administrator rename the appointment-group categories stored in the terminplanergruppen
' table. On load, each row's Kategorie is copied into the text box paired with its gNummer. Then
' brinoFen.altatecClass.gAnpassungsnummer decides which panels and rows are visible: PELVETOR gets
' ten extra rows for group numbers 12 to 20 and 22, and RALVALOR and PELBERA get fixed, read-only
' names in boxes 6 to 9. Saving writes each visible box back with one UPDATE per group number,
' then clears MainWindow.KategorieSammlung, shows a message and closes the window. Option Compare
' Text makes every comparison against these installation codes case-insensitive.
Option Compare Text

Imports brinoFen.GardeBex
Imports System.Windows.Markup
Imports System.Windows.Controls.Primitives
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input


Public Class AdminEinstellungen
    ''' <summary>
    ''' Has eight slots, but the load loop only ever writes index 0, overwriting it with the text of
    ''' each matched row.
    ''' </summary>
    Dim katList(7) As String
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If brinoFen.altatecClass.gAnpassungsnummer = "PELVETOR" Then
            ' The window is 200 units taller for PELVETOR, the one installation that keeps rows 10
            ' to 19 visible.
            Height += 200
        End If

    End Sub

    Private Sub AdminEinstellungen_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Coalesce turns a NULL category into an empty string, so a box gets "" rather than a
        ' DBNull value.
        Dim sql As String = "SELECT Coalesce(Kategorie, ''), gNummer FROM terminplanergruppen ORDER BY gNummer;"
        Dim errmsg As String = ""
        ' If the query returns no table, the boxes stay as the XAML defines them, but the
        ' visibility rules below still run.
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(sql, errmsg, "")
        If Not dt Is Nothing Then
            ' textBoxarr and numbers are parallel arrays: the box at index i shows the group whose
            ' gNummer is numbers(i).
            Dim textBoxarr As TextBox() = {txtKat1, txtKat2, txtKat3, txtKat4, txtKat5, txtKat6, txtKat7, txtKat8, txtKat9}
            If brinoFen.altatecClass.gAnpassungsnummer = "PELVETOR" Then
                textBoxarr = {txtKat1, txtKat2, txtKat3, txtKat4, txtKat5, txtKat6, txtKat7, txtKat8, txtKat9, txtKat10, txtKat11, txtKat12, txtKat13, txtKat14, txtKat15, txtKat16, txtKat17, txtKat18, txtKat19}
            End If
            Dim numbers() As Integer = New Integer() {1, 2, 3, 4, 5, 6, 7, 8, 9}
            If brinoFen.altatecClass.gAnpassungsnummer = "PELVETOR" Then
                ' For PELVETOR, gNummer 12 is found at index 9 and fills txtKat10, and gNummer 22
                ' fills txtKat19; groups 10, 11 and 21 have no box.
                numbers = New Integer() {1, 2, 3, 4, 5, 6, 7, 8, 9, 12, 13, 14, 15, 16, 17, 18, 19, 20, 22}
            End If
            If dt.Rows.Count > 0 Then
                Dim i As Integer = 0
                ' Each row fills the box whose position in numbers matches its gNummer value.
                ' Rows whose gNummer has no box are skipped.
                For Each row As DataRow In dt.Rows
                    Try
                        ' If a gNummer can't be converted, CInt throws and the empty Catch skips
                        ' that row. On a standard installation, gNummer 12 gives IndexOf = -1, so
                        ' the row is ignored.
                        i = Array.IndexOf(numbers, CInt(row(1)))
                        If i >= 0 Then
                            textBoxarr(i).Text = row(0)
                            katList(0) = row(0)
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If

        ' This runs after the boxes are filled, so for RALVALOR and PELBERA the fixed names below
        ' replace whatever boxes 6 to 9 loaded from the database.
        Select Case brinoFen.altatecClass.gAnpassungsnummer
            Case "RALVALOR", "PELBERA"
                ' These boxes are read-only but still saved by weiter, so saving writes these four
                ' names into groups 6 to 9.
                txtKat6.Text = "Kritisch"
                txtKat7.Text = "Hoch"
                txtKat8.Text = "Mittel"
                txtKat9.Text = "Niedrig"

                txtKat6.IsReadOnly = True
                txtKat7.IsReadOnly = True
                txtKat8.IsReadOnly = True
                txtKat9.IsReadOnly = True
                ' Each _Quaberix panel shares its grid cell with the K panel of the same number
                ' and differs only in FullCheck=False. Each case shows exactly one of the two in
                ' rows 1 to 9.
                K1.Visibility = Visibility.Collapsed
                K2.Visibility = Visibility.Collapsed
                K3.Visibility = Visibility.Collapsed
                K4.Visibility = Visibility.Collapsed
                K5.Visibility = Visibility.Collapsed
                K6.Visibility = Visibility.Collapsed
                K7.Visibility = Visibility.Collapsed
                K8.Visibility = Visibility.Collapsed
                K9.Visibility = Visibility.Collapsed
                K1_Quaberix.Visibility = Visibility.Visible
                K2_Quaberix.Visibility = Visibility.Visible
                K3_Quaberix.Visibility = Visibility.Visible
                K4_Quaberix.Visibility = Visibility.Visible
                K5_Quaberix.Visibility = Visibility.Visible
                K6_Quaberix.Visibility = Visibility.Visible
                K7_Quaberix.Visibility = Visibility.Visible
                K8_Quaberix.Visibility = Visibility.Visible
                K9_Quaberix.Visibility = Visibility.Visible
                Label10.Visibility = Visibility.Collapsed
                Label11.Visibility = Visibility.Collapsed
                Label12.Visibility = Visibility.Collapsed
                Label13.Visibility = Visibility.Collapsed
                Label14.Visibility = Visibility.Collapsed
                Label15.Visibility = Visibility.Collapsed
                Label16.Visibility = Visibility.Collapsed
                Label17.Visibility = Visibility.Collapsed
                Label18.Visibility = Visibility.Collapsed
                Label19.Visibility = Visibility.Collapsed
                ' Rows 10 to 19 stay visible only for PELVETOR; every other installation collapses
                ' them.
                txtKat10.Visibility = Visibility.Collapsed
                txtKat11.Visibility = Visibility.Collapsed
                txtKat12.Visibility = Visibility.Collapsed
                txtKat13.Visibility = Visibility.Collapsed
                txtKat14.Visibility = Visibility.Collapsed
                txtKat15.Visibility = Visibility.Collapsed
                txtKat16.Visibility = Visibility.Collapsed
                txtKat17.Visibility = Visibility.Collapsed
                txtKat18.Visibility = Visibility.Collapsed
                txtKat19.Visibility = Visibility.Collapsed
                K10.Visibility = Visibility.Collapsed
                K11.Visibility = Visibility.Collapsed
                K12.Visibility = Visibility.Collapsed
                K13.Visibility = Visibility.Collapsed
                K14.Visibility = Visibility.Collapsed
                K15.Visibility = Visibility.Collapsed
                K16.Visibility = Visibility.Collapsed
                K17.Visibility = Visibility.Collapsed
                K18.Visibility = Visibility.Collapsed
                K19.Visibility = Visibility.Collapsed
            ' PELVETOR keeps the K panels and rows 10 to 19 as the XAML defines them, and hides
            ' only the _Quaberix variants.
            Case "PELVETOR"
                K1_Quaberix.Visibility = Visibility.Collapsed
                K2_Quaberix.Visibility = Visibility.Collapsed
                K3_Quaberix.Visibility = Visibility.Collapsed
                K4_Quaberix.Visibility = Visibility.Collapsed
                K5_Quaberix.Visibility = Visibility.Collapsed
                K6_Quaberix.Visibility = Visibility.Collapsed
                K7_Quaberix.Visibility = Visibility.Collapsed
                K8_Quaberix.Visibility = Visibility.Collapsed
                K9_Quaberix.Visibility = Visibility.Collapsed
            ' Same as the RALVALOR/PELBERA branch, except that K1 to K9 stay visible and boxes 6
            ' to 9 stay editable with their loaded values.
            Case Else
                K1_Quaberix.Visibility = Visibility.Collapsed
                K2_Quaberix.Visibility = Visibility.Collapsed
                K3_Quaberix.Visibility = Visibility.Collapsed
                K4_Quaberix.Visibility = Visibility.Collapsed
                K5_Quaberix.Visibility = Visibility.Collapsed
                K6_Quaberix.Visibility = Visibility.Collapsed
                K7_Quaberix.Visibility = Visibility.Collapsed
                K8_Quaberix.Visibility = Visibility.Collapsed
                K9_Quaberix.Visibility = Visibility.Collapsed
                Label10.Visibility = Visibility.Collapsed
                Label11.Visibility = Visibility.Collapsed
                Label12.Visibility = Visibility.Collapsed
                Label13.Visibility = Visibility.Collapsed
                Label14.Visibility = Visibility.Collapsed
                Label15.Visibility = Visibility.Collapsed
                Label16.Visibility = Visibility.Collapsed
                Label17.Visibility = Visibility.Collapsed
                Label18.Visibility = Visibility.Collapsed
                Label19.Visibility = Visibility.Collapsed
                txtKat10.Visibility = Visibility.Collapsed
                txtKat11.Visibility = Visibility.Collapsed
                txtKat12.Visibility = Visibility.Collapsed
                txtKat13.Visibility = Visibility.Collapsed
                txtKat14.Visibility = Visibility.Collapsed
                txtKat15.Visibility = Visibility.Collapsed
                txtKat16.Visibility = Visibility.Collapsed
                txtKat17.Visibility = Visibility.Collapsed
                txtKat18.Visibility = Visibility.Collapsed
                txtKat19.Visibility = Visibility.Collapsed
                K10.Visibility = Visibility.Collapsed
                K11.Visibility = Visibility.Collapsed
                K12.Visibility = Visibility.Collapsed
                K13.Visibility = Visibility.Collapsed
                K14.Visibility = Visibility.Collapsed
                K15.Visibility = Visibility.Collapsed
                K16.Visibility = Visibility.Collapsed
                K17.Visibility = Visibility.Collapsed
                K18.Visibility = Visibility.Collapsed
                K19.Visibility = Visibility.Collapsed
        End Select


        End Sub

    ''' <summary>
    ''' The button and the F4 key in Window_KeyDown both save through weiter.
    ''' </summary>
    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        weiter()
    End Sub

    Private Sub weiter()
        ' Boxes 1 to 9 are written on every installation, including boxes whose values were set in
        ' code rather than typed.
        SpeichereKategorie(1, txtKat1.Text)
        SpeichereKategorie(2, txtKat2.Text)
        SpeichereKategorie(3, txtKat3.Text)
        SpeichereKategorie(4, txtKat4.Text)
        SpeichereKategorie(5, txtKat5.Text)
        SpeichereKategorie(6, txtKat6.Text)
        SpeichereKategorie(7, txtKat7.Text)
        SpeichereKategorie(8, txtKat8.Text)
        SpeichereKategorie(9, txtKat9.Text)
        ' This box-to-number mapping must match the numbers array in the Loaded handler. If one
        ' changes without the other, a category is read from one group and saved to another.
        If brinoFen.altatecClass.gAnpassungsnummer = "PELVETOR" Then
            SpeichereKategorie(12, txtKat10.Text)
            SpeichereKategorie(13, txtKat11.Text)
            SpeichereKategorie(14, txtKat12.Text)
            SpeichereKategorie(15, txtKat13.Text)
            SpeichereKategorie(16, txtKat14.Text)
            SpeichereKategorie(17, txtKat15.Text)
            SpeichereKategorie(18, txtKat16.Text)
            SpeichereKategorie(19, txtKat17.Text)
            SpeichereKategorie(20, txtKat18.Text)
            SpeichereKategorie(22, txtKat19.Text)
        End If
        ' SpeichereKategorie returns nothing, so this step, the message and the close all run
        ' however the individual UPDATEs turned out.
        MainWindow.KategorieSammlung = Nothing
        brinoFen.altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgNeustart, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing anything; edits made in the boxes are discarded.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' nummer is a String that callers fill from integer literals and concatenate unquoted. wert
    ''' has its single quotes doubled for the SQL literal, so Team's becomes 'Team''s'. An empty box
    ''' writes an empty string, not NULL. A gNummer with no matching row changes nothing, because
    ''' only UPDATE is issued.
    ''' </summary>
    Private Sub SpeichereKategorie(nummer As String, wert As String)
        brinoFen.altatecClass.SQLExecute("UPDATE terminplanergruppen SET Kategorie = '" & Replace(wert, "'", "''") & "' " & _
                             "WHERE gNummer = " & nummer & ";", "", False)
    End Sub

    ''' <summary>
    ''' F3 closes without saving, like btnClose. F4 saves and closes, like btnWeiter.
    ''' </summary>
    Private Sub Window_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.Key
            Case Key.F3
                Me.Close()
            Case Key.F4
                weiter()
        End Select
    End Sub
End Class
