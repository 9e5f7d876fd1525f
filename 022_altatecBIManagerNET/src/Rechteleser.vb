Public Class RechteLeser

    Private Shared _leseFehler As Boolean

    Private Shared _exportRecht As Boolean?

    Public Shared ReadOnly Property ExportRecht As Boolean
        Get
            If Not _exportRecht.HasValue Then
                _exportRecht = GetRight(24)
                If _leseFehler Then _exportRecht = Nothing : Return False
            End If
            Return _exportRecht
        End Get
    End Property

    Private Shared _adminRecht As Boolean?

    Public Shared ReadOnly Property AdministratorRecht As Boolean
        Get
            If Not _adminRecht.HasValue Then
                _adminRecht = GetRight(7)
                If _leseFehler Then _adminRecht = Nothing : Return False
            End If
            Return _adminRecht
        End Get
    End Property

    Private Shared _auftragsStatistikRecht As Boolean?
    Public Shared ReadOnly Property AuftragsStatistikRecht As Boolean
        Get
            If Not _auftragsStatistikRecht.HasValue Then
                _auftragsStatistikRecht = GetRight(18)
                If _leseFehler Then _auftragsStatistikRecht = Nothing : Return False
            End If
            Return _auftragsStatistikRecht
        End Get
    End Property

    Private Shared Function GetRight(id As Integer) As Boolean
        Dim errStr As String = ""
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable("SELECT Recht" & id & " FROM s_user WHERE Username = '" & AuswertungenSQL.SQLText(brinoFen.altatecClass.Username) & "';", errStr)
        _leseFehler = Not String.IsNullOrEmpty(errStr)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return dt.Rows(0)("Recht" & id)
        End If
        Return False
    End Function
End Class
