Imports brinoFen
''' <summary>
''' Handler zum arbeiten mit Usern und erlaubten Nutzer, kurz der Whitelist.
''' </summary>
Public Class WhitelistHandler
    ''' <summary>
    ''' Its Nummer is the Gruppennummer of this evaluation's rows in gruppen. It stays Nothing when
    ''' the constructor receives Nothing, and then SavedWhiteList is empty.
    ''' </summary>
    Private _auswertung As Auswertungen.Auswertung
    ''' <summary>
    ''' This field and the two below are lazy caches, where Nothing means "not loaded yet".
    ''' </summary>
    Private _whiteList As List(Of String)
    Private _alleNutzer As List(Of String)
    Private _ausgeschlosseneNutzer As List(Of String)


    Public Sub New(auswertung As Auswertungen.Auswertung)
        If auswertung IsNot Nothing Then
            Me._auswertung = auswertung
            ' The self-assignments force each getter to load once during construction. The order
            ' matters, because AusgeschlosseneNutzer reads the other two lists.
            AlleNutzer = AlleNutzer
            WhiteList = WhiteList
            AusgeschlosseneNutzer = AusgeschlosseneNutzer
        End If
    End Sub
    Public Property WhiteList() As List(Of String)
        Get
            ' With no saved rows, the whitelist falls back to all active users, so an evaluation
            ' without entries counts as open to everyone. In that case the very same list object
            ' as AlleNutzer is stored, and a change to one shows in the other.
            If _whiteList Is Nothing Then
                _whiteList = SavedWhiteList
                If _whiteList.Count = 0 Then
                    _whiteList = AlleNutzer
                End If
            End If

            Return _whiteList
        End Get
        Set(value As List(Of String))
            _whiteList = value
        End Set
    End Property

    ''' <summary>
    ''' This property is not cached, so each read queries gruppen again. It reads the rows with
    ''' Gruppe 'BIUSER' and this evaluation's number, where Gruppenname holds the username.
    ''' </summary>
    Public ReadOnly Property SavedWhiteList() As List(Of String)
        Get
            Dim outList As New List(Of String)
            If Me._auswertung Is Nothing Then

                Return outList
            End If

            Dim sql As String = "SELECT Gruppenname" &
                                " FROM gruppen" &
                                " WHERE " &
                                "Gruppe = 'BIUSER' AND " &
                                "Gruppennummer = " & Me._auswertung.Nummer & ";"

            Dim msg As String = ""

            Dim dt As DataTable = altatecClass.getDataTable(sql, msg)

            ' A failed query or a result with no rows gives an empty list, which makes WhiteList
            ' fall back to all users.
            If dt Is Nothing OrElse dt.Rows.Count <= 0 Then
                Return outList
            End If

            For Each dr As DataRow In dt.Rows
                If Not IsDBNull(dr!Gruppenname) Then
                    outList.Add(dr!Gruppenname)
                End If
            Next

            Return outList
        End Get
    End Property


    Public Property AlleNutzer() As List(Of String)
        Get
            ' Loaded once from active users (AnwenderInaktiv = 0). If the query returns Nothing,
            ' an empty list is cached and the query is not retried.
            If _alleNutzer Is Nothing Then
                _alleNutzer = New List(Of String)
                Dim sql As String = ""
                sql = "SELECT username " & _
                      "FROM s_user " & _
                      "WHERE AnwenderInaktiv = 0;"
                Dim msg As String = ""
                Dim dt = altatecClass.getDataTable(sql, msg)
                If dt Is Nothing Then
                    Return _alleNutzer
                End If

                For Each dr As DataRow In dt.Rows
                    If Not IsDBNull(dr!username) Then
                        _alleNutzer.Add(dr!username)
                    End If
                Next
            End If
            Return _alleNutzer
        End Get
        Set(value As List(Of String))
            _alleNutzer = value
        End Set
    End Property


    Public Property AusgeschlosseneNutzer() As List(Of String)
        Get
            ' All users not on the whitelist, computed once. AddUser and RemoveUser do not refresh
            ' it, and with the default whitelist it is empty.
            If _ausgeschlosseneNutzer Is Nothing Then
                _ausgeschlosseneNutzer = New List(Of String)

                For Each bdName As String In AlleNutzer
                    If Not WhiteList.Contains(bdName) Then
                        _ausgeschlosseneNutzer.Add(bdName)
                    End If
                Next

            End If

            Return _ausgeschlosseneNutzer
        End Get
        Set(value As List(Of String))
            _ausgeschlosseneNutzer = value
        End Set
    End Property

    Public Sub AddUser(auswertung As Auswertungen.Auswertung, username As String)
        ' The row key comes from getZählerID("gruppen"). The username is quoted through SqlText,
        ' and the cached lists are not updated.
        Dim zaehler As Long = altatecClass.getZählerID("gruppen")

        altatecClass.SQLExecute("INSERT INTO gruppen(Nummer, " &
                                                  "Gruppennummer, " &
                                                  "Gruppenname, " &
                                                  "Gruppe) " &
                             "VALUES " & String.Format("({0}, {1}, '{2}', '{3}')", zaehler, auswertung.Nummer, SqlText(username), "BIUSER"))
    End Sub


    Public Sub RemoveUser(auswertung As Auswertungen.Auswertung, username As String)
        ' Deletes every matching row for this user and evaluation, duplicates included.
        altatecClass.SQLExecute("DELETE FROM gruppen " &
                             "WHERE " &
                             "Gruppennummer = " & auswertung.Nummer & " AND " &
                             "Gruppenname = '" & SqlText(username) & "' AND " &
                             "Gruppe = 'BIUSER';")
    End Sub


    Public Sub ResetUsers(auswertung As Auswertungen.Auswertung)
        ' Deletes all whitelist rows of the evaluation, which by the fallback opens it to all
        ' users again.
        altatecClass.SQLExecute("DELETE FROM gruppen " &
                             "WHERE " &
                             "Gruppennummer = " & auswertung.Nummer & " AND " &
                             "Gruppe = 'BIUSER';")
    End Sub

    ''' <summary>
    ''' Gibt die Auswertungsnummern zurück für die ein User die Erlaubnis (Whitelist) hat.
    ''' </summary>
    Public Shared Function GibZugelasseneAuswertungsNummern(username As String) As List(Of Long)
        ' The result is the evaluations the user is listed on, plus every evaluation that has no
        ' whitelist rows, without duplicates. Example: the user is on 5, the whitelisted
        ' evaluations are {5,7} and all evaluations are {1,5,7}, which gives [5,1].
        Dim gruppenAuswertungssummern As New List(Of Long)
        Dim sqlString As String = "SELECT DISTINCT(Gruppennummer)" & _
                               " FROM gruppen" & _
                               " WHERE " & _
                               "gruppen.gruppe = 'BIUSER' AND " & _
                               "gruppen.Gruppenname = '" & SqlText(username) & "';"
        Dim msg As String = ""

        Dim dt As DataTable = altatecClass.getDataTable(sqlString, msg)

        If dt IsNot Nothing Then
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    If dt.Rows.Count > 0 Then
                        If Not IsDBNull(dr(0)) Then
                            gruppenAuswertungssummern.Add(CType(dr(0), Long))
                        End If
                    End If
                Next
            End If
        End If

        ' Auswertungen, die für alle User freigeschaltet sind

        Dim gruppenAuswertungssummernForAll As List(Of Long) = GibAuswertungsNummernAusDerGruppentabelleAlsSQLListe()

        For Each gruppenAuswertungsnummer As Long In gruppenAuswertungssummernForAll
            If Not gruppenAuswertungssummern.Contains(gruppenAuswertungsnummer) Then
                gruppenAuswertungssummern.Add(gruppenAuswertungsnummer)
            End If
        Next
        Return gruppenAuswertungssummern

    End Function

    ''' <summary>
    ''' Gibt die Auswertungsnummern zurück, die in keiner Whitelist-Gruppe stehen und damit für alle Nutzer freigegeben sind.
    ''' </summary>
    Private Shared Function GibAuswertungsNummernAusDerGruppentabelleAlsSQLListe() As List(Of Long)
        'Die Gruppennummern selektieren, die einen Bezug zur Auswertung haben...

        Dim whiteListGroupNumbers As New List(Of Long)
        ' Every evaluation number that has at least one BIUSER row.
        Dim sql As String = "SELECT DISTINCT(gruppennummer) " & _
                            "FROM gruppen " & _
                            "WHERE Gruppe = 'BIUSER';"
        Dim msg As String = ""
        Dim dt As DataTable = altatecClass.getDataTable(sql, msg)

        Dim gruppenNumbers As New List(Of Long)

        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                    whiteListGroupNumbers.Add(CType(dt.Rows(i).Item(0), Long))
                Next
            End If

        End If

        sql = "SELECT Nummer " & _
              "FROM auswertungen "

        ' Hier die WhiteListGroups ausschließen.
        If whiteListGroupNumbers.Count > 0 Then
            sql &= "WHERE "
        End If

        If whiteListGroupNumbers.Count > 0 Then
            sql &= "Nummer Not IN("

            For Each l As Long In whiteListGroupNumbers
                sql &= l & ","
            Next

            sql = sql.Substring(0, sql.Length - 1)
            sql &= ")"
        End If

        'Die Auswertungen, die von Datenberechtigung nicht eingeschränkt sind.

        dt = Nothing
        ' If this query fails, the result is an empty list.
        dt = altatecClass.getDataTable(sql, msg)
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                gruppenNumbers.Add(dr.Item(0))
            Next
        End If

        Return gruppenNumbers

    End Function

    Private Shared Function SqlText(value As String) As String
        ' Doubles apostrophes so that the value fits inside a quoted SQL literal, so "a'b" becomes
        ' "a''b". Nothing becomes an empty string.
        Return If(value, "").Replace("'", "''")
    End Function


End Class
