''' <summary>
''' Reads the current user's rights from the Recht columns of s_user and caches each one in a shared
''' nullable field, so each right is queried at most once while reads succeed. GetRight returns
''' Nothing when the query reports an error, which leaves the cache empty so the next access tries
''' again. A missing user row is cached as False. Cached values last for the life of the process, so
''' later changes to the user's rights are not seen.
''' </summary>
Public Class RechteLeser

    Private Shared _exportRecht As Boolean?

    Public Shared ReadOnly Property ExportRecht As Boolean
        Get
            If Not _exportRecht.HasValue Then
                _exportRecht = GetRight(24)
            End If
            Return If(_exportRecht, False)
        End Get
    End Property

    Private Shared _adminRecht As Boolean?

    Public Shared ReadOnly Property AdministratorRecht As Boolean
        Get
            If Not _adminRecht.HasValue Then
                _adminRecht = GetRight(7)
            End If
            Return If(_adminRecht, False)
        End Get
    End Property

    Private Shared _auftragsStatistikRecht As Boolean?
    Public Shared ReadOnly Property AuftragsStatistikRecht As Boolean
        Get
            If Not _auftragsStatistikRecht.HasValue Then
                _auftragsStatistikRecht = GetRight(18)
            End If
            Return If(_auftragsStatistikRecht, False)
        End Get
    End Property

    ''' <summary>The right, or Nothing when it could not be read, so that it is read again next time.</summary>
    Private Shared Function GetRight(id As Integer) As Boolean?
        Dim errStr As String = ""
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable("SELECT Recht" & id & " FROM s_user WHERE Username = '" & AuswertungenSQL.SQLText(brinoFen.altatecClass.Username) & "';", errStr)
        If Not String.IsNullOrEmpty(errStr) Then Return Nothing
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return CBool(dt.Rows(0)("Recht" & id))
        End If
        Return False
    End Function
End Class
