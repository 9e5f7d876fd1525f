' Runs a maintenance pass over every table of the MySQL database named in the registry value
' ODBCDBName, either from the button or automatically when the program is started with the AUTO
' argument. RunReOrg reads SHOW TABLE STATUS twice: first to count non-view tables for the
' progress bar, then to run CHECK, ANALYZE, OPTIMIZE and REPAIR on each through DBReorgAusführen.
' Each result row goes into DataGridView2, and unexpected messages go to the Windows event log
' through WriteToEventLog. The session table is stamped before and after the run.
Imports MySql.Data.MySqlClient
Imports brinoFen

Public Class Form1
    ''' <summary>
    ''' Set in Form1_Load from the command line and read by Form1_Shown and at the end of RunReOrg.
    ''' </summary>
    Public bAutoStartJN As Boolean
    ''' <summary>
    ''' Keeps Form1_Shown from starting the run more than once.
    ''' </summary>
    Public mSchonGeladenJN As Boolean
    '--------------------'
    Private Sub BtnBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBeenden.Click
        End
    End Sub

    '--------------------'
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Label1.Text = ""

        altatecClass.InitAltatec(False)

        DataGridView2.ForeColor = Color.Navy
        DataGridView2.EnableHeadersVisualStyles = False
        DataGridView2.ColumnHeadersDefaultCellStyle.ForeColor = Color.Navy

        mSchonGeladenJN = False

        Dim args As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        ' The match ignores case and surrounding spaces, so " auto " also turns on automatic mode.
        For ll = 0 To args.Count - 1
            Select Case UCase(Trim(args(ll)))
                Case "AUTO"
                    bAutoStartJN = True
            End Select
        Next

    End Sub

    Private Sub BtnReOrgStarten_Click(sender As Object, e As EventArgs) Handles BtnReOrgStarten.Click
        RunReOrg()


    End Sub
    Public Sub DBReorgAusführen(sSQL As String, TabellennameAnzeigenJN As Boolean)
        Try

            ' Both times are taken as strings from Now, so the duration shown in the grid is in
            ' whole seconds only.
            Dim sStart As String = Now
            Dim sEnde As String

            Using reader = New MySqlQuery(sSQL, "")

                ' The end time is taken once the query object has been built, so the duration
                ' covers running the statement and not the reading of its rows.
                sEnde = Now

                ' The MySQL maintenance statements return columns for table, operation, message
                ' type and message text, so index 3 is the text checked below.
                If reader.Reader.HasRows Then
                    While reader.Reader.Read()
                        If TabellennameAnzeigenJN Then
                            ' Only the CHECK call passes True, so the table name appears once per
                            ' table, on its first row, and the rows that follow stay grouped under
                            ' it. If a statement started at 10:00:00 and returned at 10:00:07, the
                            ' last cell holds 7.
                            DataGridView2.Rows.Add(reader.Reader(0), reader.Reader(1), reader.Reader(2), reader.Reader(3), DateDiff("s", sStart, sEnde))
                        Else
                            DataGridView2.Rows.Add("", reader.Reader(1), reader.Reader(2), reader.Reader(3), DateDiff("s", sStart, sEnde))
                        End If
                        Select Case reader.Reader(3).Trim.ToUpper
                            ' These messages count as normal results; any other text is logged as
                            ' an error together with the statement.
                            Case "OK", "TABLE IS ALREADY UP TO DATE", "1 CLIENT IS USING OR HASN'T CLOSED THE TABLE PROPERLY"

                            Case Else
                                WriteToEventLog("Fehler bei: " & sSQL & vbCrLf & "Fehler: " & reader.Reader(3), EventLogEntryType.Error, "altatec.mysql.dbreorg")
                        End Select
                        Application.DoEvents()
                        ' Moving the current cell to the newest row scrolls the grid so progress
                        ' stays visible.
                        DataGridView2.CurrentCell = DataGridView2.Item(3, DataGridView2.RowCount - 1)
                        Application.DoEvents()
                    End While
                End If
            End Using
        Catch ex As MySqlException
            ' Server errors are only logged, so RunReOrg moves on to the next statement. Any other
            ' exception stops only this statement, with a message box.
            WriteToEventLog("Fehler bei: " & sSQL & vbCrLf & "Fehler: " &
                                  "Fehlerhafte Bindung zum Server: " & ex.Message, EventLogEntryType.Error, "altatec.mysql.dbreorg")
        Catch ex As Exception
            MsgBox(altatecClass.getFullException(ex).ToString)
        End Try
    End Sub

    Public Function WriteToEventLog(Entry As String,
                          Optional EventType As EventLogEntryType = EventLogEntryType.Information,
                          Optional LogName As String = "Application") As Boolean
        ' For "altatec.mysql.dbreorg" the source is "altatec.mysql.dbreorg .NET". Creating a
        ' source needs administrator rights, and any failure only returns False.
        Dim newname As String = LogName & " .NET"
        ' Disposed in Finally whether or not the write succeeds.
        Dim objEventLog As New EventLog()

        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists(newname) Then
                EventLog.CreateEventSource(newname, LogName)
            End If

            objEventLog.Source = newname

            'WriteEntry is overloaded; this is one
            'of the simpler versions
            objEventLog.WriteEntry(Entry, EventType)

            Return True
        Catch Ex As Exception
            Return False
        Finally
            objEventLog.Dispose()
        End Try
    End Function

    '--------------------------'
    Sub RunReOrg()
        ' The button stays disabled until the run ends, which stops a second run from starting on
        ' top of this one.
        BtnReOrgStarten.Enabled = False
        Dim iTables As Integer
        WriteToEventLog("Start Datenbank ReOrg", EventLogEntryType.Information, "altatec.mysql.dbreorg")
        Try
            ' Doubling every backtick keeps the database name a single quoted identifier.
            Dim sSQL As String = "SHOW TABLE STATUS FROM `" & Replace(altatecClass.getREG("ODBCDBName",
                "ALTATEC"), "`", "``") & "`;"
            Using reader = New MySqlQuery(sSQL, "")
                If reader.Reader.HasRows Then
                    While reader.Reader.Read()
                        Application.DoEvents()
                        ' This first pass only counts rows whose Comment is not VIEW, so
                        ' ProgressBar1.Maximum matches the number of tables handled in the second
                        ' pass.
                        If reader.Reader("Comment") & "".Trim.ToUpper = "VIEW" Then
                            'VIEWS anzeigen
                        Else
                            iTables += 1
                        End If
                    End While
                End If
            End Using
            ' The UPDATE has no WHERE, so every session row gets the encrypted time 45 minutes
            ' ahead. The Finally block writes the encrypted current time back, even if the run
            ' fails.
            altatecClass.SQLExecute("UPDATE `session` SET `value` = '" & altatecClass.Verschlüsseln(Now.AddMinutes(45), 1) & "';", "", False)
            ProgressBar1.Maximum = iTables
            ProgressBar1.Value = 0

            sSQL = "SHOW TABLE STATUS FROM `" & Replace(altatecClass.getREG("ODBCDBName",
                "ALTATEC"), "`", "``") & "`;"
            Using reader = New MySqlQuery(sSQL, "")
                If reader.Reader.HasRows Then
                    While reader.Reader.Read()
                        Application.DoEvents()
                        If reader.Reader("Comment") & "".Trim.ToUpper = "VIEW" Then
                            'VIEWS anzeigen
                        Else
                            Label1.Text = "Bearbeite Tabelle '" & reader.Reader("Name") & "'"
                            Application.DoEvents()
                            Dim sTabelle As String = Replace(reader.Reader("Name") & "", "`", "``")
                            ' The order is CHECK, ANALYZE, OPTIMIZE, then REPAIR, each on its own
                            ' statement and each adding its own rows to the grid.
                            DBReorgAusführen("CHECK TABLE `" & sTabelle & "` EXTENDED;", True)
                            DBReorgAusführen("ANALYZE TABLE `" & sTabelle & "`;", False)
                            DBReorgAusführen("OPTIMIZE TABLE `" & sTabelle & "`;", False)
                            DBReorgAusführen("REPAIR TABLE `" & sTabelle & "` EXTENDED; ", False)
                            ProgressBar1.Value += 1

                            ' Comments are upper-cased and trimmed here. An empty comment is
                            ' ignored, and any other text on a table row is logged as an error.
                            Select Case UCase(Trim(reader.Reader("Comment") & ""))
                                Case "VIEW"
                                    'VIEWS anzeigen
                                Case ""
                                    'Keine Fehler anzeigen
                                Case Else
                                    WriteToEventLog(reader.Reader("Comment"), EventLogEntryType.Error, "altatec.mysql.dbreorg")
                            End Select

                        End If
                        Application.DoEvents()

                        Application.DoEvents()
                    End While
                End If
            End Using


        Catch ex As MySqlException
            MessageBox.Show("Fehlerhafte Bindung zum Server: " & ex.Message)
        Catch ex As Exception
            MsgBox(altatecClass.getFullException(ex).ToString)
        Finally
            altatecClass.SQLExecute("UPDATE `session` SET `value` = '" & altatecClass.Verschlüsseln(Now, 1) & "';", "", False)
        End Try

        WriteToEventLog("Datenbank ReOrg Beendet", EventLogEntryType.Information, "altatec.mysql.dbreorg")
        ' In automatic mode, End closes the application without a message, so an unattended start
        ' finishes on its own.
        If bAutoStartJN = False Then
            BtnReOrgStarten.Enabled = True
            MsgBox("Fertig!")
        Else
            End
        End If
    End Sub

    Private Sub Form1_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If mSchonGeladenJN = False Then

            mSchonGeladenJN = True
            ' The two DoEvents calls let the newly shown form paint before the long run blocks the
            ' UI thread.
            If bAutoStartJN Then
                Application.DoEvents()
                Application.DoEvents()
                RunReOrg()
            End If
        End If
    End Sub
End Class
