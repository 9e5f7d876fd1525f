' Lets the user choose which of the ten tiles on the main window are shown, and stores that choice
' per user in the s_menue table. On load, each checkbox mirrors the current visibility of its
' tile, and the role chosen for tiles 4 and 5 is read back through getREG. On confirm, each tile
' is handled in its own Try block. A checked tile is saved as an active favourite, made visible
' and added to its group; an unchecked one is saved as inactive, collapsed and removed.
' SchreibeinDB and LoeschevonDB share one pattern: look up the row by 'Favoriten', the tile name
' and Username, then update it, or insert one if none exists.
Imports Telerik.Windows.Controls
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen.altatecClass
Imports ADODB
Imports Telerik.Windows.Data
Imports brinoFen
Imports brinoFen.AltatecFarben

''' <summary>
''' Every tile access casts Application.Current.MainWindow to MainWindow, so this window only works
''' while that instance is the application's main window; any other type makes CType throw
''' InvalidCastException.
''' </summary>
Public Class Einstellungen

    Private Sub Einstellungen_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Background = AltatecHintergrund

        ' Checkboxes are only ever set to True here, never cleared, so a tile that is Collapsed or
        ' Hidden leaves its checkbox in the state the XAML gives it.
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Visibility = Windows.Visibility.Visible Then cbWidget1.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Visibility = Windows.Visibility.Visible Then cbWidget2.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Visibility = Windows.Visibility.Visible Then cbWidget3.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Visibility = Windows.Visibility.Visible Then cbWidget4.IsChecked = True
        ' Any stored value other than exactly "Vertreter" or "Bearbeiter" leaves both radio
        ' buttons untouched, which later makes confirm refuse to continue while the tile is
        ' checked. getREG is called a second time only when the first comparison fails.
        If getREG("widget4") = "Vertreter" Then rbWidget4_Vertreter.IsChecked = True Else If getREG("widget4") = "Bearbeiter" Then rbWidget4_Bearbeiter.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Visibility = Windows.Visibility.Visible Then cbWidget5.IsChecked = True
        If getREG("widget5") = "Vertreter" Then rbWidget5_Vertreter.IsChecked = True Else If getREG("widget5") = "Bearbeiter" Then rbWidget5_Bearbeiter.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Visibility = Windows.Visibility.Visible Then cbWidget6.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Visibility = Windows.Visibility.Visible Then cbWidget7.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Visibility = Windows.Visibility.Visible Then cbWidget8.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Visibility = Windows.Visibility.Visible Then cbWidget9.IsChecked = True
        If CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Visibility = Windows.Visibility.Visible Then cbWidget10.IsChecked = True

    End Sub

    ''' <summary>
    ''' Opens the sort dialog modally. The dialog signals through its Uid being "Restart" that the
    ''' application must restart, and any other Uid just closes it.
    ''' </summary>
    Private Sub BtnSortierung_Click(sender As Object, e As RoutedEventArgs)
        Dim x As New EinstellungenSort

        x.ShowDialog()

        If x.Uid = "Restart" Then
            ' Starts a new process from the entry assembly's own executable, passing
            ' GetStartKey(True) as its argument. The current instance is shut down only after
            ' that, so the new process is already launched when this one exits.
            Process.Start(System.Windows.Application.ResourceAssembly.Location, GetStartKey(True))
            System.Windows.Application.Current.Shutdown()
        End If

        x.Close()
    End Sub

    ''' <summary>
    ''' Tiles are processed strictly in order 1 to 10. Each block swallows its own exceptions, so a
    ''' database or UI failure on one tile does not stop the others, and the window still closes at
    ''' the end. The only early exit is a missing role choice for tile 4 or 5. In that case, the
    ''' tiles before it are already saved and shown, the ones after it are untouched, and the dialog
    ''' stays open.
    ''' </summary>
    Private Sub BtnWeiter_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' IsChecked is a nullable Boolean, so an indeterminate checkbox compares to Nothing
            ' rather than True and falls into the Else branch, deactivating the tile.
            If cbWidget1.IsChecked = True Then
                ' The database write comes before the UI change. If SchreibeinDB throws, the Catch
                ' skips the visibility and group change, so the screen does not show a tile that
                ' was not recorded.
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Visibility = Windows.Visibility.Visible
                ' The guard looks in RadTileList.Items, but the tile is added to its own
                ' Group.Items. It only prevents adding a tile that the tile list already holds,
                ' which avoids a duplicate entry.
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1)
                End If
            Else
                ' An unchecked tile is always written too. If the user has no row for it yet,
                ' LoeschevonDB inserts one with Aktiv 0 instead of doing nothing.
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1) = True Then
                    ' Removal goes through the tile's Group, mirroring the add above, and is
                    ' skipped when the tile list does not contain the tile.
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget1)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget2.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget2)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget3.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget3)
                End If
            End If
        Catch
        End Try

        Try
            ' Tile 4 needs a role before anything is saved. The role goes to the registry key
            ' "widget4" via WriteReg, and this is the value the Loaded handler reads back to
            ' preselect the radio button.
            If cbWidget4.IsChecked = True Then
                If rbWidget4_Vertreter.IsChecked = True Then
                    WriteReg("widget4", "Vertreter")
                Else
                    If rbWidget4_Bearbeiter.IsChecked = True Then
                        WriteReg("widget4", "Bearbeiter")
                    Else
                        ' With neither radio button selected, Exit Sub leaves the whole handler
                        ' rather than only this block: tiles 5 to 10 are not processed and
                        ' Me.Close is not reached.
                        MsgBox2("Fehler! Bitte bei Aufträge Vertreter / Bearbeiter auswählen!", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
                        Exit Sub
                    End If
                End If
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4)
                End If
            Else
                ' Unchecking tile 4 does not clear the stored role, so the old choice is still
                ' preselected the next time the dialog opens.
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget4)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget5.IsChecked = True Then
                ' Same rule as tile 4, stored under "widget5". The earlier tiles, including tile
                ' 4, are already saved if this check stops the handler.
                If rbWidget5_Vertreter.IsChecked = True Then
                    WriteReg("widget5", "Vertreter")
                Else
                    If rbWidget5_Bearbeiter.IsChecked = True Then
                        WriteReg("widget5", "Bearbeiter")
                    Else
                        ' Exiting here leaves tiles 6 to 10 unprocessed and keeps the dialog open.
                        MsgBox2("Fehler! Bitte bei Angebote Vertreter / Bearbeiter auswählen!", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
                        Exit Sub
                    End If
                End If
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget5)
                End If
            End If
        Catch
        End Try

        Try
            ' Tiles 6 to 10 repeat the plain pattern of tiles 1 to 3, with no role choice.
            If cbWidget6.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget6)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget7.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget7)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget8.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget8)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget9.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget9)
                End If
            End If
        Catch
        End Try

        Try
            If cbWidget10.IsChecked = True Then
                SchreibeinDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Visibility = Windows.Visibility.Visible
                If Not CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Group.Items.Add(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10)
                End If
            Else
                LoeschevonDB(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Name)
                CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Visibility = Windows.Visibility.Collapsed
                If CType(System.Windows.Application.Current.MainWindow, MainWindow).RadTileList.Items.Contains(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10) = True Then
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10.Group.Items.Remove(CType(System.Windows.Application.Current.MainWindow, MainWindow).Widget10)
                End If
            End If
        Catch
        End Try

        ' Reached only when neither role check stopped the handler. The Try blocks above never
        ' rethrow, so failures on individual tiles still end here.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing anything. Visibility, registry values and database rows stay as they
    ''' were.
    ''' </summary>
    Private Sub BtnAbbruch_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' F2, F3 and F4 call the button handlers directly. KeyEventArgs derives from RoutedEventArgs,
    ''' so it can be passed on as is. e.Handled is not set, so the key keeps routing after the
    ''' handler runs.
    ''' </summary>
    Private Sub MeKeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.Key = Key.F2 Then
            BtnSortierung_Click(sender, e)
        ElseIf e.Key = Key.F3 Then
            BtnAbbruch_Click(sender, e)
        ElseIf e.Key = Key.F4 Then
            BtnWeiter_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Marks a menu item as an active favourite for the current user and returns whatever
    ''' SQLExecute returns. The lookup uses its own connection, which is closed before SQLExecute
    ''' runs the update or insert.
    ''' </summary>
    Private Function SchreibeinDB(Menuepunkt As String) As String
        Dim rs As Recordset = New Recordset()
        Dim conn As Connection = New Connection()
        Dim Nummer As String = ""
        ' Both string values pass through SqlText, so a name containing a quote cannot end the
        ' literal early. For example, it's becomes it''s.
        Dim sqlCheck As String = "SELECT Nummer FROM s_menue WHERE Menue='Favoriten' AND Menuepunkt='" + SqlText(Menuepunkt) + "' AND User='" + SqlText(Username) + "';"
        Dim sql As String = ""

        conn.Open(mySQL_ConnString)
        ' A client-side cursor makes RecordCount hold the real row count. With a server-side
        ' cursor ADO can report -1, which would pass the <> 0 test and then read Fields on an
        ' empty set.
        rs.CursorLocation = CursorLocationEnum.adUseClient

        rs.Open(sqlCheck, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

        ' Only the first matching row is read, so if several rows share this user and tile, only
        ' that one is updated. A NULL Nummer turns into "" through ToString and leads to an
        ' insert.
        If rs.RecordCount <> 0 Then Nummer = rs.Fields("Nummer").Value.ToString
        rs.Close()
        conn.Close()

        If Not Nummer = "" Then
            ' Nummer comes from the table's own column and is concatenated without quotes. For
            ' example, Nummer 17 gives "UPDATE s_menue SET Aktiv=-1 WHERE Nummer=17".
            sql = "UPDATE s_menue SET Aktiv=-1 WHERE Nummer=" + Nummer
        Else
            ' Aktiv is written as the quoted text '-1', so the database has to convert it to the
            ' column's type. The UPDATE branch writes it as a bare number.
            sql = "INSERT INTO s_menue(User, Menue, Menuepunkt, Aktiv) VALUES ('" + SqlText(Username) + "', 'Favoriten', '" + SqlText(Menuepunkt) + "', '-1');"
        End If

        Return SQLExecute(sql)

    End Function


    ''' <summary>
    ''' Mirror image of SchreibeinDB, writing Aktiv 0 instead of -1. It uses the same lookup on
    ''' Menue 'Favoriten', Menuepunkt and User, so the two functions always address the same row.
    ''' </summary>
    Private Function LoeschevonDB(Menuepunkt As String) As String
        Dim rs As Recordset = New Recordset()
        Dim conn As Connection = New Connection()
        Dim Nummer As String = ""
        Dim sqlCheck As String = "SELECT Nummer FROM s_menue WHERE Menue='Favoriten' AND Menuepunkt='" + SqlText(Menuepunkt) + "' AND User='" + SqlText(Username) + "';"
        Dim sql As String = ""

        conn.Open(mySQL_ConnString)
        rs.CursorLocation = CursorLocationEnum.adUseClient

        rs.Open(sqlCheck, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

        ' Same single-row read as in SchreibeinDB. A missing row leaves Nummer empty and leads to
        ' the INSERT below.
        If rs.RecordCount <> 0 Then Nummer = rs.Fields("Nummer").Value.ToString
        rs.Close()
        conn.Close()

        If Not Nummer = "" Then
            ' Sets the found row inactive instead of deleting it, so the row keeps its Nummer for
            ' later updates.
            sql = "UPDATE s_menue SET Aktiv=0 WHERE Nummer=" + Nummer
        Else
            ' Inserts an inactive row when none exists, so after a confirm both checked and
            ' unchecked tiles have a row for this user.
            sql = "INSERT INTO s_menue(User, Menue, Menuepunkt, Aktiv) VALUES ('" + SqlText(Username) + "', 'Favoriten', '" + SqlText(Menuepunkt) + "', '0');"
        End If

        Return SQLExecute(sql)

    End Function

    ''' <summary>
    ''' Escapes a value for use inside a single-quoted SQL literal by doubling backslashes and
    ''' single quotes. For example, a\b becomes a\\b and it's becomes it''s. Nothing yields an empty
    ''' string, so a missing user name matches User=''.
    ''' </summary>
    Private Shared Function SqlText(Wert As String) As String
        If Wert Is Nothing Then Return ""
        Return Wert.Replace("\", "\\").Replace("'", "''")
    End Function

End Class
