' Loads short lists for a WPF view from the database named by altatecClass.mySQL_ConnString
' through ADO. Each nested class is a row model, and each Load…Data function runs one query,
' copies each row's fields into that model as strings and returns the list. Queries limited to the
' current user take altatecClass.Username as their single ? parameter through CreateUserCommand,
' while date windows are built into the SQL text from altatecClass date helpers. Each loader opens
' and closes its own recordset and connection; on an exception it logs through WriteErrLog, hands
' both to CloseAfterFailedLoad and returns the rows it read before the failure. The Farbe
' properties turn stored codes into brushes on every read.
Imports brinoFen
Imports System.Windows.Media

Public Class Widget

    ''' <summary>
    ''' Builds a command whose one positional parameter carries the current user name, so the SQL
    ''' passed in must contain exactly one ? placeholder. A Username of Nothing is bound as an empty
    ''' string, which then matches only rows with an empty user column. The parameter is declared as
    ''' adVarWChar with size 255.
    ''' </summary>
    Private Shared Function CreateUserCommand(con As ADODB.Connection, strSQL As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = con
        cmd.CommandText = strSQL
        cmd.Parameters.Append(cmd.CreateParameter("Username", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(altatecClass.Username, "")))
        Return cmd
    End Function

    ''' <summary>Closes what a load left open when its query or a row failed.</summary>
    Friend Shared Sub CloseAfterFailedLoad(rs As ADODB.Recordset, con As ADODB.Connection)
        ' Both checks use the object's State, so when con.Open itself threw, both are still closed
        ' and this call does nothing. An exception raised here is not caught and leaves the loader
        ' that called it.
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        If con.State <> ADODB.ObjectStateEnum.adStateClosed Then con.Close()
    End Sub

#Region "News"
    ''' <summary>
    ''' Row model for the News list: Betreff receives SMTPUsername and Homepage receives Homepage.
    ''' </summary>
    Public Class News

        Public Property Betreff As String

        Public Property Homepage As String

    End Class

    ''' <summary>
    ''' Returns up to 50 rows of the News group stamped yesterday or today, skipping rows whose
    ''' SMTPUsername holds the deprecated-feed marker text. On failure the list holds whatever rows
    ''' were added before the exception.
    ''' </summary>
    Public Shared Function LoadNewsData() As List(Of News)
        Dim MyData As New List(Of News)
        Dim strSQL As String = ""

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            strSQL = "SELECT SMTPUsername, Homepage FROM gruppen WHERE Gruppe='News' AND "
            ' The quotes from getSQLDatum's result are stripped so that a time can be appended
            ' inside one literal. Run on day D, the window runs from D-1 00:00:00 to D 23:59:59,
            ' which covers two calendar days.
            strSQL &= "TStamp BETWEEN '" & altatecClass.getSQLDatum(Date.Now.Date.AddDays(-1).ToString).Replace("'", "") & " 00:00:00' AND '"
            strSQL &= altatecClass.getSQLDatum(Date.Now.Date.ToString).Replace("'", "") & " 23:59:59' AND "
            strSQL &= "SMTPUsername<>'This RSS feed URL is deprecated' LIMIT 50;"

            con.Open(altatecClass.mySQL_ConnString)
            ' With a client-side cursor, ADO fills RecordCount with the real row count, so the
            ' check below can skip an empty result. A server-side cursor can report -1 instead.
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(strSQL, con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    ' Value.ToString turns each field into text, so every model property is a
                    ' string whatever the column type.
                    MyData.Add(New News With {.Betreff = rs.Fields("SMTPUsername").Value.ToString, .Homepage = rs.Fields("Homepage").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadNewsData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "Tickets"
    ''' <summary>
    ''' Row model for open tickets. Dauer receives the Angelegt_Am text, and OLEFarbe receives the
    ''' colour string from the ticket's status group.
    ''' </summary>
    Public Class Tickets

        Private m_Farbe As SolidColorBrush

        Public Property Nummer As String

        Public Property FB As String

        Public Property Betreff As String

        Public Property Dauer As String

        Public Property OLEFarbe As String

        ''' <summary>
        ''' A new brush is built on every read and m_Farbe only holds the last one. Because VB
        ''' treats Nothing = "" as True, an OLEFarbe of Nothing also gets the default #FF7092BE
        ''' brush, and any other text goes to ColorTranslator.FromOLEToWPF.
        ''' </summary>
        Public ReadOnly Property Farbe As SolidColorBrush
            Get

                If OLEFarbe = "" Then
                    Me.m_Farbe = "#FF7092BE".ToBrush
                    Return Me.m_Farbe
                Else
                    Me.m_Farbe = ColorTranslator.FromOLEToWPF(OLEFarbe)
                    Return Me.m_Farbe
                End If

            End Get
        End Property

    End Class

    ''' <summary>
    ''' Returns up to 50 tickets, oldest first by Angelegt_Am, leaving out the four listed statuses.
    ''' The inner join also drops any ticket whose Status has no row in gruppen.
    ''' </summary>
    Public Shared Function LoadTicketsData() As List(Of Tickets)
        Dim MyData As New List(Of Tickets)
        Dim strSQL As String = ""

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            strSQL = "SELECT ticket.Nummer, FB, Betreff, Angelegt_Am, gruppen.GruppennameE FROM ticket INNER JOIN gruppen ON ticket.Status = gruppen.Gruppenname WHERE `STATUS`<>'Abgeschlossen' AND `STATUS`<>'Lösung ausstehend' AND `STATUS`<>'Test ausstehend' AND `STATUS`<>'Updateanforderung' ORDER BY Angelegt_Am LIMIT 50;"

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(strSQL, con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    MyData.Add(New Tickets With {.FB = rs.Fields("FB").Value.ToString, .Betreff = rs.Fields("Betreff").Value.ToString, .Dauer = rs.Fields("Angelegt_Am").Value.ToString, .Nummer = rs.Fields("Nummer").Value.ToString, .OLEFarbe = rs.Fields("GruppennameE").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadTicketsData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "offene Aufträge"
    ''' <summary>
    ''' Row model for open orders. Farbe returns m_Farbe, which nothing in this class assigns, so it
    ''' stays Nothing.
    ''' </summary>
    Public Class Auftraege

        Private m_Farbe As SolidColorBrush

        Public Property Nummer As String

        Public Property Auftragstext1 As String

        Public Property FB1 As String

        Public Property Mandant As String

        Public ReadOnly Property Farbe As SolidColorBrush
            Get
                Return Me.m_Farbe
            End Get
        End Property
    End Class

    ''' <summary>
    ''' sWer is placed into the SQL as the column to compare with the user name, and the user name
    ''' itself is bound as the parameter. Only orders with Abgeschlossen=0 and Geliefert=0 are
    ''' returned, up to 50.
    ''' </summary>
    Public Shared Function LoadAuftraegeData(sWer As String) As List(Of Auftraege)
        Dim MyData As New List(Of Auftraege)
        Dim strSQL As String = ""

        If sWer <> "" Then
            strSQL = "SELECT Nummer, Auftragstext1, FB1, Mandant FROM auftrag0 WHERE " & sWer & "=? AND Abgeschlossen=0 AND Geliefert=0 LIMIT 50;"
        Else
            ' An empty sWer returns Nothing rather than an empty list, so callers must check for
            ' Nothing before using the result.
            Return Nothing
        End If

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The command already carries its connection through ActiveConnection, so Type.Missing
            ' is passed in place of a connection argument.
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    MyData.Add(New Auftraege With {.Nummer = rs.Fields("Nummer").Value.ToString, .Auftragstext1 = rs.Fields("Auftragstext1").Value.ToString, .FB1 = rs.Fields("FB1").Value.ToString, .Mandant = rs.Fields("Mandant").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadAuftraegeData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "Angebote"
    Public Class Angebote

        Public Property Nummer As String

        Public Property FB1 As String

        Public Property AuftragstextIntern As String

    End Class

    ''' <summary>
    ''' Works like LoadAuftraegeData against angebotkopf. The caller's value "Bearbeiter" is changed
    ''' to the column name "User" before it goes into the SQL, and an empty sWer again returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function LoadAngeboteData(sWer As String) As List(Of Angebote)
        Dim MyData As New List(Of Angebote)
        Dim strSQL As String = ""

        If sWer <> "" Then

            If sWer = "Bearbeiter" Then sWer = "User"
            strSQL = "SELECT Nummer, FB1, AuftragstextIntern FROM angebotkopf WHERE " & sWer & " = ? AND Abgeschlossen=0 LIMIT 50;"

        Else
            Return Nothing
        End If

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    MyData.Add(New Angebote With {.Nummer = rs.Fields("Nummer").Value.ToString, .FB1 = rs.Fields("FB1").Value.ToString, .AuftragstextIntern = rs.Fields("AuftragstextIntern").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadAngeboteData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "neue Anrufe"
    ''' <summary>
    ''' Row model for calls. Firma receives Kundenname, and Uhrzeit combines Datum with Zeit.
    ''' </summary>
    Public Class Anrufe

        Public Property Firma As String

        Public Property Uhrzeit As String

        Public Property ASP As String

        Public Property BemerkungNeu As String

        Public Property AL As String

    End Class

    ''' <summary>
    ''' Returns the current user's 100 most recent calls, ordered by Datum descending; this is the
    ''' only loader here with a limit of 100.
    ''' </summary>
    Public Shared Function LoadAnrufeData() As List(Of Anrufe)
        Dim MyData As New List(Of Anrufe)
        Dim strSQL As String = "SELECT * FROM telefoneinheiten WHERE User=? ORDER BY Datum DESC LIMIT 100;"

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    ' When the date text contains a midnight time, that part is replaced by the
                    ' separate Zeit field. For example, Datum text ending in 00:00:00 with Zeit
                    ' 14:35:00 ends in 14:35:00 instead. Datum text without 00:00:00 is kept
                    ' unchanged.
                    MyData.Add(New Anrufe With {.Firma = rs.Fields("Kundenname").Value.ToString, .ASP = rs.Fields("ASP").Value.ToString, .Uhrzeit = rs.Fields("Datum").Value.ToString.Replace("00:00:00", rs.Fields("Zeit").Value.ToString), .AL = rs.Fields("AL").Value.ToString, .BemerkungNeu = rs.Fields("BemerkungNeu").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadAnrufeData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "Servicereports"
    ''' <summary>
    ''' Row model for service reports from table tkb.
    ''' </summary>
    Public Class Servicereports

        Public Property Nummer As String

        Public Property Bearbeiter As String

        Public Property Betreff As String

        Public Property FB1 As String

    End Class

    ''' <summary>
    ''' Returns up to 50 open service reports (abgeschlossen=0) where ErstelltVon equals the current
    ''' user name.
    ''' </summary>
    Public Shared Function LoadServiceReportData() As List(Of Servicereports)
        Dim MyData As New List(Of Servicereports)
        Dim strSQL As String = ""

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            strSQL = "SELECT Nummer, Bearbeiter, Betreff, FB1 FROM tkb WHERE ErstelltVon=? AND abgeschlossen=0 LIMIT 50;"

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    MyData.Add(New Servicereports With {.Bearbeiter = rs.Fields("Bearbeiter").Value.ToString, .Betreff = rs.Fields("Betreff").Value.ToString, .FB1 = rs.Fields("FB1").Value.ToString, .Nummer = rs.Fields("Nummer").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadServiceReportData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "heutige Termine"
    ''' <summary>
    ''' Row model for today's appointments. Kategorie holds the group number, which Farbe maps to a
    ''' colour.
    ''' </summary>
    Public Class Termine

        Private m_Farbe As SolidColorBrush

        Public Property Anwender As String

        Public Property Von As String

        Public Property Bis As String

        ''' <summary>
        ''' Joins Von and Bis with " - ". For example, Von "09:00" and Bis "10:30" give "09:00 -
        ''' 10:30".
        ''' </summary>
        ReadOnly Property VonBis As String
            Get
                Return Von & " - " & Bis
            End Get
        End Property

        Public Property Betreff As String

        Public Property Kategorie As String

        Public ReadOnly Property Farbe As SolidColorBrush
            Get

                ' Colours depend on the installation's gAnpassungsnummer. PELVETOR knows
                ' categories 1 to 19, all others only 1 to 9. An unlisted category leaves m_Farbe
                ' as it was, which is Nothing on first read, so no brush is shown.
                Select Case altatecClass.gAnpassungsnummer

                    ' RALVALOR and PELBERA share their own palette for codes 1 to 9. PELVETOR and
                    ' every other value use the same colours for 1 to 9. Trim makes " 3 " match
                    ' "3". A Kategorie of Nothing would throw here, but LoadTermineData always
                    ' sets it to a string.
                    Case "RALVALOR", "PELBERA"
                        If Kategorie.Trim = "1" Then 'Interne Termine
                            Me.m_Farbe = "#FF7092BE".ToBrush
                        ElseIf Kategorie.Trim = "2" Then 'Arztbesuch
                            Me.m_Farbe = "#FF80F3FF".ToBrush
                        ElseIf Kategorie.Trim = "3" Then 'Auswärtstermin
                            Me.m_Farbe = "#1578FD".ToBrush
                        ElseIf Kategorie.Trim = "4" Then 'Listung
                            Me.m_Farbe = "#FFFBB4FE".ToBrush
                        ElseIf Kategorie.Trim = "5" Then 'Schulung
                            Me.m_Farbe = "#966496".ToBrush
                        ElseIf Kategorie.Trim = "6" Then 'Telefontermin
                            Me.m_Farbe = "#FF0000".ToBrush
                        ElseIf Kategorie.Trim = "7" Then 'Urlaub
                            Me.m_Farbe = "#FF8080".ToBrush
                        ElseIf Kategorie.Trim = "8" Then 'Wartungstermin
                            Me.m_Farbe = "#FFF800".ToBrush
                        ElseIf Kategorie.Trim = "9" Then 'Besuchstermin
                            Me.m_Farbe = "#B4FEB4".ToBrush
                        End If
                        Return Me.m_Farbe

                    ' PELVETOR adds codes 10 to 19 on top of the shared 1 to 9 colours.
                    Case "PELVETOR"
                        If Kategorie.Trim = "1" Then 'Interne Termine
                            Me.m_Farbe = "#DAB8B9".ToBrush
                        ElseIf Kategorie.Trim = "2" Then 'Schäden allgemein
                            Me.m_Farbe = "#FF8080".ToBrush
                        ElseIf Kategorie.Trim = "3" Then 'MDK Gutachter
                            Me.m_Farbe = "#1578FD".ToBrush
                        ElseIf Kategorie.Trim = "4" Then 'Allianz Gutachter
                            Me.m_Farbe = "#B4FEB4".ToBrush
                        ElseIf Kategorie.Trim = "5" Then 'aduis Gutachter
                            Me.m_Farbe = "#966496".ToBrush
                        ElseIf Kategorie.Trim = "6" Then 'Signal Iduna Gutachter
                            Me.m_Farbe = "#FF96FF".ToBrush
                        ElseIf Kategorie.Trim = "7" Then 'HUK Coburg Gutachter
                            Me.m_Farbe = "#FFC8FF".ToBrush
                        ElseIf Kategorie.Trim = "8" Then 'Auswärtstermin
                            Me.m_Farbe = "#B0C4DE".ToBrush
                        ElseIf Kategorie.Trim = "9" Then 'Besuchstermin
                            Me.m_Farbe = "#5DD9FF".ToBrush
                        ElseIf Kategorie.Trim = "10" Then 'HK Betriebskrankenkasse
                            Me.m_Farbe = "#FF0000".ToBrush
                        ElseIf Kategorie.Trim = "11" Then 'AOK Gutachter
                            Me.m_Farbe = "#00FFFF".ToBrush
                        ElseIf Kategorie.Trim = "12" Then 'BKK Gutachter
                            Me.m_Farbe = "#FFEBCD".ToBrush
                        ElseIf Kategorie.Trim = "13" Then 'Auszubildende
                            Me.m_Farbe = "#8A2BE2".ToBrush
                        ElseIf Kategorie.Trim = "14" Then 'Gestratis Gutachter
                            Me.m_Farbe = "#7FFF00".ToBrush
                        ElseIf Kategorie.Trim = "15" Then 'BG Verkehr
                            Me.m_Farbe = "#FF7F50".ToBrush
                        ElseIf Kategorie.Trim = "16" Then 'Gothaer Gutachter
                            Me.m_Farbe = "#DC143C".ToBrush
                        ElseIf Kategorie.Trim = "17" Then 'CosmosDirekt
                            Me.m_Farbe = "#FFD700".ToBrush
                        ElseIf Kategorie.Trim = "18" Then 'Itzehoer
                            Me.m_Farbe = "#F0FFF0".ToBrush
                        ElseIf Kategorie.Trim = "19" Then 'Provinzial
                            Me.m_Farbe = "#7FFFD4".ToBrush
                        End If
                        Return Me.m_Farbe

                    Case Else
                        If Kategorie.Trim = "1" Then 'Interne Termine
                            Me.m_Farbe = "#DAB8B9".ToBrush
                        ElseIf Kategorie.Trim = "2" Then 'Schäden allgemein
                            Me.m_Farbe = "#FF8080".ToBrush
                        ElseIf Kategorie.Trim = "3" Then 'MDK Gutachter
                            Me.m_Farbe = "#1578FD".ToBrush
                        ElseIf Kategorie.Trim = "4" Then 'Allianz Gutachter
                            Me.m_Farbe = "#B4FEB4".ToBrush
                        ElseIf Kategorie.Trim = "5" Then 'aduis Gutachter
                            Me.m_Farbe = "#966496".ToBrush
                        ElseIf Kategorie.Trim = "6" Then 'Signal Iduna Gutachter
                            Me.m_Farbe = "#FF96FF".ToBrush
                        ElseIf Kategorie.Trim = "7" Then 'HUK Coburg Gutachter
                            Me.m_Farbe = "#FFC8FF".ToBrush
                        ElseIf Kategorie.Trim = "8" Then 'Auswärtstermin
                            Me.m_Farbe = "#B0C4DE".ToBrush
                        ElseIf Kategorie.Trim = "9" Then 'Besuchstermin
                            Me.m_Farbe = "#5DD9FF".ToBrush
                        End If
                        Return Me.m_Farbe

                End Select

            End Get
        End Property
    End Class

    ''' <summary>
    ''' Returns up to 50 of the current user's appointments dated today that have not yet been
    ''' reminded (SchonErinnertJN=0). The inner join on terminplanergruppen drops appointments whose
    ''' Kategorie has no group row, and GNummer becomes Kategorie.
    ''' </summary>
    Public Shared Function LoadTermineData() As List(Of Termine)
        Dim MyData As New List(Of Termine)
        Dim strSQL As String = ""

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            strSQL = "SELECT Anwender, Von, Bis, Betreff, terminplanergruppen.GNummer FROM terminplaner INNER JOIN terminplanergruppen ON terminplaner.Kategorie = terminplanergruppen.GNummer WHERE Anwender=? AND SchonErinnertJN=0 AND "
            ' Both bounds use today's date with quotes stripped, so the window is today from
            ' 00:00:00 to 23:59:59.
            strSQL &= "Datum BETWEEN '" & altatecClass.getSQLDatum(Date.Now.Date.ToString).Replace("'", "") & " 00:00:00' AND '"
            strSQL &= altatecClass.getSQLDatum(Date.Now.Date.ToString).Replace("'", "") & " 23:59:59' LIMIT 50;"

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    MyData.Add(New Termine With {.Anwender = altatecClass.DBNullConverterString(rs.Fields("Anwender").Value.ToString), .Von = rs.Fields("Von").Value.ToString, .Bis = rs.Fields("Bis").Value.ToString, .Betreff = rs.Fields("Betreff").Value.ToString, .Kategorie = rs.Fields("GNummer").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadTermineData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "Wiedervorlagen"
    ''' <summary>
    ''' Row model for follow-ups. Ue50 holds a code that Farbe maps to a colour.
    ''' </summary>
    Public Class Wiedervorlagen

        Private m_Farbe As SolidColorBrush

        Public Property WVNummer As String

        Public Property Firma As String

        Public Property Text As String

        Public Property Ue50 As String

        Public ReadOnly Property Farbe As SolidColorBrush
            Get

                ' After trimming, "1" gives DarkRed and "3" gives DarkOrange. Any other value,
                ' including "2" and an empty string, gives the default #FF7092BE brush. A new
                ' brush is created on every read.
                Select Case Ue50.Trim

                    Case "1"
                        Me.m_Farbe = New SolidColorBrush(ColorConverter.ConvertFromString("DarkRed"))
                        Return Me.m_Farbe

                    Case "3"
                        Me.m_Farbe = New SolidColorBrush(ColorConverter.ConvertFromString("DarkOrange"))
                        Return Me.m_Farbe

                    Case Else
                        Me.m_Farbe = "#FF7092BE".ToBrush
                        Return Me.m_Farbe

                End Select

            End Get
        End Property

    End Class

    ''' <summary>
    ''' Returns up to 50 unfinished follow-ups for the user that are due now or earlier, ordered by
    ''' errinnern_am with the oldest first.
    ''' </summary>
    Public Shared Function LoadWiedervorlagenData() As List(Of Wiedervorlagen)
        Dim MyData As New List(Of Wiedervorlagen)
        Dim strSQL As String = ""

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            ' The user name is the whole LIKE pattern and no wildcards are added here. The current
            ' time from getSQLDatumMitUhrzeit goes into the SQL unchanged, unlike the
            ' quote-stripped dates in the other loaders.
            strSQL = "SELECT Nummer, Kunden_Name_1, text, Ue50 FROM wiedervorlage WHERE an_mitarbeiter LIKE ? AND erledigt=0 AND errinnern_am<=" & altatecClass.getSQLDatumMitUhrzeit(Date.Now) & " ORDER BY errinnern_am LIMIT 50;"

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    MyData.Add(New Wiedervorlagen With {.WVNummer = rs.Fields("Nummer").Value.ToString, .Firma = rs.Fields("Kunden_Name_1").Value.ToString, .Text = rs.Fields("text").Value.ToString, .Ue50 = rs.Fields("Ue50").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadWiedervorlagenData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

#Region "Emails"
    ''' <summary>
    ''' Row model for unread emails. Firma is looked up per row from ALTATECNummer.
    ''' </summary>
    Public Class Emails

        Private m_Uhrzeit As String

        Public Property Nummer As String

        ''' <summary>
        ''' The setter drops the last three characters. For example, "14:35:20" is stored as
        ''' "14:35". A value shorter than three characters makes Substring throw, and inside
        ''' LoadEmailsData that ends the load through its Catch.
        ''' </summary>
        Public Property Uhrzeit As String
            Get
                Return m_Uhrzeit
            End Get
            Set
                m_Uhrzeit = value.Substring(0, value.Length - 3)
            End Set
        End Property

        Public Property Betreff As String

        Public Property Firma As String

    End Class

    ''' <summary>
    ''' Returns up to 50 unread incoming emails (KZ='EE', ePfad='Posteingang', UnGelesenJN=-1) for
    ''' the user, newest first by Uhrzeit.
    ''' </summary>
    Public Shared Function LoadEmailsData() As List(Of Emails)
        Dim MyData As New List(Of Emails)
        Dim strSQL As String = ""

        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection

        Try

            strSQL = "SELECT Nummer, ALTATECNummer, Betreff, Uhrzeit FROM korrespondenz WHERE KZ='EE' "
            strSQL &= "AND Anwender=? AND ePfad='Posteingang' AND UnGelesenJN=-1 ORDER BY Uhrzeit DESC LIMIT 50;"

            con.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(CreateUserCommand(con, strSQL), Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If Not rs.RecordCount = 0 Then

                Do While Not rs.EOF

                    ' getFirma is called once for each row, so every email in the list adds one
                    ' lookup.
                    MyData.Add(New Emails With {.Uhrzeit = rs.Fields("Uhrzeit").Value.ToString, .Betreff = rs.Fields("Betreff").Value.ToString, .Firma = altatecClass.getFirma(rs.Fields("ALTATECNummer").Value.ToString), .Nummer = rs.Fields("Nummer").Value.ToString})
                    rs.MoveNext()

                Loop

            End If

            rs.Close()
            con.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "quabeTro.NET", "LoadEmailsData()")
            CloseAfterFailedLoad(rs, con)
        End Try

        Return MyData

    End Function

#End Region

End Class
