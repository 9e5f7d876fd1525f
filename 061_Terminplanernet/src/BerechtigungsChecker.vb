''' <summary>
''' Both lookups read TP_Berechtigung rows of gruppen in opposite directions: the first finds
''' anwender in Name1 and returns Gruppenname, the second the reverse. Each is flagged by its own
''' column set to -1.
''' </summary>
Public Class BerechtigungsChecker

    Private s As String

    ''' <summary>
    ''' Holt alle Personen, welchen der Anwender verboten hat, auf seinen Kalender zuzugreifen.
    ''' </summary>
    ''' <param name="anwender">Der Typ, für den die Suche stattfinden soll.</param>
    Public Function gibSperrendePersonen(ByVal anwender As String) As List(Of String)
        ' Without a working connection both lookups return an empty list instead of querying.
        If MainWindow.IstVerbindungOK = False Then Return New List(Of String)
        Dim l = New List(Of String)()
        ' SQL: fehlendes Recht von nicht anzeigen
        Dim strSQL As String =
                "SELECT Coalesce(Gruppenname, '') FROM gruppen WHERE gruppe = 'TP_Berechtigung' AND Gruppennummer2 = -1" &
                " AND Name1 = '" & If(anwender, "").Replace("'", "''") & "'"
        ' Doubling single quotes keeps anwender inside the SQL literal. A null anwender is matched
        ' as an empty name.
        Dim DataTa As DataTable = brinoFen.altatecClass.getDataTable(strSQL, s, "")
        If Not DataTa Is Nothing AndAlso DataTa.Rows.Count > 0 Then
            For Each dr As DataRow In DataTa.Rows
                ' Coalesce already turns NULL into '', so this skips both null and empty names.
                If Not String.IsNullOrEmpty(dr.Item(0)) Then
                    l.Add(dr.Item(0))
                End If
            Next
        End If
        Return l
    End Function


    ''' <summary>
    '''Holt alle Personen, welchen der Anwender verboten hat, deren Termine auf seinen Kalender anzuzeigen.
    ''' </summary>
    ''' <param name="anwender">Der Typ, für den die Suche stattfinden soll.</param>
    Public Function nichtAnzuzeigendePersonenFiltern(ByVal anwender As String) As List(Of String)
        If MainWindow.IstVerbindungOK = False Then Return New List(Of String)
        Dim t = New List(Of String)()
        ' SQL: fehlendes Recht von nicht anzeigen
        Dim strSql As String =
                "SELECT Coalesce(Name1, '') FROM gruppen WHERE gruppe = 'TP_Berechtigung' AND Gruppennummer3 = -1" &
                " AND Gruppenname = '" & If(anwender, "").Replace("'", "''") & "'"
        Dim DataTa As DataTable = brinoFen.altatecClass.getDataTable(strSql, s, "")
        If Not DataTa Is Nothing AndAlso DataTa.Rows.Count > 0 Then
            For Each dr As DataRow In DataTa.Rows
                If Not String.IsNullOrEmpty(dr.Item(0)) Then
                    t.Add(dr.Item(0))
                End If
            Next
        End If
        Return t
    End Function
End Class
