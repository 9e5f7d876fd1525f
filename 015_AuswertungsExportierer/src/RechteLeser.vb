' Reads permission flags of the logged-in user from s_user, with one query on every property
' access.
Imports brinoFen

Public Class RechteLeser
    Public Shared ReadOnly Property ExportRecht As Boolean
        Get
            Return GetRight(24)
        End Get
    End Property

    Public Shared ReadOnly Property AdministratorRecht As Boolean
        Get
            Return GetRight(7)
        End Get
    End Property

    Private Shared Function GetRight(ByVal id As Integer) As Boolean
        Dim errText As String = ""
        ' The column name comes from the id, so 7 gives "Recht7". Single quotes in the user name
        ' are doubled inside the literal.
        Dim dt As DataTable = altatecClass.getDataTable("SELECT Recht" & id & " FROM s_user WHERE Username = '" & Replace(altatecClass.Username, "'", "''") & "';", errText, "")

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return CBool(dt.Rows(0)("Recht" & id))
        Else
            ' If there is no row or the query fails, the result is False.
            Return False
        End If
    End Function
End Class
