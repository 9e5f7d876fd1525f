' Lets the current user reorder menu entries by a sort number shown in a Telerik grid, and writes
' those numbers back to the s_menue table. The constructor queries the user's non-main-menu rows,
' keeps favourites from four fixed menus plus active widget rows, wraps each as an SMenue and
' binds the list. The Loaded handler then sorts the grid by Sort. Saving updates Sort per row by
' Nummer, and resetting sets every row of the user to 99; both set Uid to "Restart" before
' closing, while cancelling closes without writing.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen
Imports Telerik.Windows.Controls.GridView

Public Class EinstellungenSort

    ''' <summary>
    ''' Rows built once in the constructor and used as the grid's item source; the save handler
    ''' iterates that source, so it works on these same objects.
    ''' </summary>
    Dim smenueList As New List(Of SMenue)

    Public Sub New()
        InitializeComponent()

        Title = "Benutzer: " & altatecClass.Username

        Dim sql As String = "SELECT DISTINCT * FROM s_menue WHERE "
        ' Single quotes in the user name are doubled so the value stays inside its SQL string
        ' literal; Nummer gets the same treatment when saving.
        sql = sql & "User='" & Replace(altatecClass.Username, "'", "''") & "' AND "
        sql &= "Menuepunkt<>'Serviceplaner' AND "
        If Not altatecClass.gServiceverwaltungJN Then
            sql &= "Menuepunkt<>'Serviceverwaltung' AND "
        End If
        ' The text returned by SNIL_Menu is inserted verbatim into NOT IN (...), so it must
        ' already be a quoted, comma-separated SQL list.
        sql = sql & "Menuepunkt NOT IN (" & Application.SNIL_Menu() & ") AND "
        ' Each earlier condition ends in AND, so this clause closes the chain; ORDER BY Nummer
        ' fixes the list order before the grid re-sorts by Sort.
        sql &= "Hauptmenue=0 ORDER BY Nummer;"

        Dim rs As New ADODB.Recordset
        Dim conn As New ADODB.Connection
        conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
        ' A client-side cursor makes RecordCount a real count, which the check below relies on.
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly, -1)

        If rs.RecordCount <> 0 Then
            Do Until rs.EOF
                ' Menu names are lower-cased so the Select Case matches regardless of how the name
                ' is stored.
                Dim menue As String = altatecClass.DBNullConverterString(rs.Fields("Menue").Value).ToLower()
                Select Case menue
                    ' From these four menus only rows flagged Favorit are shown, and all of them
                    ' are relabelled under Favoriten.
                    Case "altatec-crm", "altatec-auftrag", "altatec-sonstiges", "altatec-tools"
                        If altatecClass.DBNullConverterBoolean(rs.Fields("Favorit").Value) Then
                            smenueList.Add(New SMenue With {
                                .Nummer = altatecClass.DBNullConverterString(rs.Fields("Nummer").Value),
                                .User = altatecClass.DBNullConverterString(rs.Fields("User").Value),
                                .Menue = "Favoriten",
                                .Menuepunkt = altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value),
                                .Favorit = altatecClass.DBNullConverterBoolean(rs.Fields("Favorit").Value),
                                .Aktiv = altatecClass.DBNullConverterBoolean(rs.Fields("Aktiv").Value),
                                .Hauptmenue = altatecClass.DBNullConverterBoolean(rs.Fields("Hauptmenue").Value),
                                .Position = altatecClass.DBNullConverterInteger(rs.Fields("Position").Value),
                                .Groesse = altatecClass.DBNullConverterInteger(rs.Fields("Groesse").Value),
                                .Sort = altatecClass.DBNullConverterInteger(rs.Fields("Sort").Value)})
                        End If
                    ' Rows of the favourites menu itself are shown only when Aktiv, with
                    ' Menuepunkt replaced by a readable widget label; for example widget3 becomes
                    ' "Tickets (Widget)". Any other Menuepunkt apart from widget6 keeps the empty
                    ' label.
                    Case "favoriten"
                        If altatecClass.DBNullConverterBoolean(rs.Fields("Aktiv").Value) Then
                            Dim bezeichnung As String = ""
                            If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget1" Then
                                bezeichnung = "Uhr / Tag (Widget)"
                            End If
                            If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget2" Then
                                bezeichnung = "News (Widget)"
                            End If
                            If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget3" Then
                                bezeichnung = "Tickets (Widget)"
                            End If
                            If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget4" Then
                                bezeichnung = "Aufträge (Widget)"
                            End If
                            If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget5" Then
                                bezeichnung = "Angebote (Widget)"
                            End If
                            ' widget6 rows are never added, so they do not appear in the grid and
                            ' the save handler never updates their Sort.
                            If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) <> "widget6" Then
                                If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget7" Then
                                    bezeichnung = "Servicereports (Widget)"
                                End If
                                If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget8" Then
                                    bezeichnung = "Termine (Widget)"
                                End If
                                If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget9" Then
                                    bezeichnung = "Wiedervorlagen (Widget)"
                                End If
                                If altatecClass.DBNullConverterString(rs.Fields("Menuepunkt").Value) = "widget10" Then
                                    bezeichnung = "E-Mails (Widget)"
                                End If
                                smenueList.Add(New SMenue With {
                                    .Nummer = altatecClass.DBNullConverterString(rs.Fields("Nummer").Value),
                                    .User = altatecClass.DBNullConverterString(rs.Fields("User").Value),
                                    .Menue = "Favoriten",
                                    .Menuepunkt = bezeichnung,
                                    .Favorit = altatecClass.DBNullConverterBoolean(rs.Fields("Favorit").Value),
                                    .Aktiv = altatecClass.DBNullConverterBoolean(rs.Fields("Aktiv").Value),
                                    .Hauptmenue = altatecClass.DBNullConverterBoolean(rs.Fields("Hauptmenue").Value),
                                    .Position = altatecClass.DBNullConverterInteger(rs.Fields("Position").Value),
                                    .Groesse = altatecClass.DBNullConverterInteger(rs.Fields("Groesse").Value),
                                    .Sort = altatecClass.DBNullConverterInteger(rs.Fields("Sort").Value)})
                            End If
                        End If
                End Select
                rs.MoveNext()
            Loop
        End If

        rs.Close()
        conn.Close()

        gvSortierung.ItemsSource = smenueList
    End Sub

    Private Sub EinstellungenSort_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Me.Background = AltatecFarben.AltatecHintergrund

        ' Clearing first leaves exactly one ascending sort on the Sort column, so rows appear in
        ' their stored sort order regardless of the query's Nummer order.
        Dim sort As ColumnSortDescriptor
        sort = New ColumnSortDescriptor With {.Column = Me.gvSortierung.Columns("Sort")}
        sort.SortDirection = ComponentModel.ListSortDirection.Ascending

        Me.gvSortierung.SortDescriptors.Clear()
        Me.gvSortierung.SortDescriptors.Add(sort)

    End Sub

    ''' <summary>
    ''' Writes each row's Sort back by Nummer through SQLExecute, which reports failure by returning
    ''' a non-empty message; Uid becomes "Restart" only when every update succeeded.
    ''' </summary>
    Private Sub BtnWeiter_Click(sender As Object, e As RoutedEventArgs)
        Try
            For Each smenu As SMenue In Me.gvSortierung.ItemsSource
                ' Every row is written, changed or not. A failed UPDATE ends the loop, leaving later
                ' rows with their old Sort, and the window stays open after showing the error.
                Dim sErr As String = altatecClass.SQLExecute("UPDATE s_menue SET Sort='" & smenu.Sort & "' WHERE Nummer='" & Replace(smenu.Nummer, "'", "''") & "';", "", False)
                If sErr <> "" Then Throw New Exception(sErr)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        Me.Uid = "Restart"
        Close()
    End Sub

    Private Sub BtnZuruecksetzen_Click(sender As Object, e As RoutedEventArgs)
        ' Puts every row of the user at Sort 99, including rows filtered out of the grid; the
        ' message SQLExecute returns is ignored, so the window closes with "Restart" either way.
        altatecClass.SQLExecute("UPDATE s_menue SET Sort=99 WHERE USER='" & Replace(altatecClass.Username, "'", "''") & "';", "", False)
        Me.Uid = "Restart"
        Close()
    End Sub

    Private Sub BtnAbbruch_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' F3 cancels and F4 saves, calling the button handlers directly with the key event as their
    ''' argument.
    ''' </summary>
    Private Sub MeKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.F3 Then
            BtnAbbruch_Click(sender, e)
        ElseIf e.Key = Key.F4 Then
            BtnWeiter_Click(sender, e)
        End If
    End Sub

End Class

''' <summary>
''' One s_menue row as shown in the grid; Sort is the value the save handler writes back, and Nummer
''' identifies the row for that update.
''' </summary>
Public Class SMenue
    Public Property Nummer As String
    Public Property User As String
    Public Property Menue As String
    Public Property Menuepunkt As String
    Public Property Favorit As Boolean
    Public Property Aktiv As Boolean
    Public Property Hauptmenue As Boolean
    Public Property Position As Integer
    Public Property Groesse As Integer
    Public Property Sort As Integer
End Class
