' RechteLeser reports whether numbered rights are granted to the user named by
' altatecClass.Username, reading column Recht<id> of that user's s_user row. Each property calls
' GetRight once and keeps the answer in a shared Boolean?, so a False answer is cached too and
' later table changes go unseen for the life of the process.
Imports brinoFen

Public Class RechteLeser

    Private Shared _exportRecht As Boolean? = Nothing

    Public Shared ReadOnly Property ExportRecht() As Boolean

        Get
            If Not _exportRecht.HasValue Then _exportRecht = GetRight(24)
            Return _exportRecht.Value

        End Get

    End Property

    Private Shared _adminRecht As Boolean? = Nothing

    Public Shared ReadOnly Property AdministratorRecht() As Boolean

        Get
            If Not _adminRecht.HasValue Then _adminRecht = GetRight(7)
            Return _adminRecht.Value

        End Get

    End Property

    Private Shared _auftragsStatistikRecht As Boolean? = Nothing

    Public Shared ReadOnly Property AuftragsStatistikRecht() As Boolean

        Get
            If Not _auftragsStatistikRecht.HasValue Then _auftragsStatistikRecht = GetRight(18)
            Return _auftragsStatistikRecht.Value

        End Get

    End Property

    ''' <summary>
    ''' Example: GetRight(24) reads column Recht24. With no matching row or a failed query, the
    ''' right is False.
    ''' </summary>
    Private Shared Function GetRight(id As Integer) As Boolean

        Dim sql As String = ""
        Dim Daten As DataTable = altatecClass.getDataTable("SELECT Recht" & id & " FROM s_user WHERE Username = '" & SqlText(altatecClass.Username) & "';",
                                                        sql)

        If Not Daten Is Nothing AndAlso Daten.Rows.Count > 0 Then

            Return Daten.Rows(0).Item("Recht" & id)

        Else
            ' Default Rechte setzte, wenn nicht anders definiert
            Return False
        End If

    End Function

    Private Shared Function SqlText(value As String) As String

        If value Is Nothing Then Return value
        ' Doubles backslashes and quotes for the quoted Username literal. % and _ are left alone
        ' because the lookup uses = rather than LIKE.
        Return value.Replace("\", "\\").Replace("'", "''")

    End Function

End Class
