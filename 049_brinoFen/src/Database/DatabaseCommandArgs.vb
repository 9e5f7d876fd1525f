Option Compare Text
Imports System.Collections.Generic
Imports brinoFen.Database.CreateCommands
Imports brinoFen.Database.Parameters

Namespace Database
''' <summary>
''' Holds a table name and raw column values for one entity, and turns them into SQL literal strings
''' based on each column's type. The column metadata comes from Mapper. Blob values are moved into
''' Parameters instead. Option Compare Text makes the = and &lt;&gt; string comparisons in this file
''' case-insensitive.
''' </summary>
Public Class DatabaseCommandArgs
    Implements IDatabaseCommandArgs(Of Dictionary(Of String, String))

    ''' <summary>
    ''' Das minimale Datum, das Outlookt zulässt
    ''' </summary>
    Private Const MIN_DATE_TIME_STRING = "1899-12-30"
    ''' <summary>
    ''' These are zero-filled date spellings in four separator orders. FormattedData maps any value
    ''' that contains one of them to MIN_DATE_TIME_STRING instead of parsing it.
    ''' </summary>
    Private Const INVALID_MIN_DATE_TIME = "00.00.0000"
    Private Const INVALID_MIN_DATE_TIME2 = "00-00-0000"
    Private Const INVALID_MIN_DATE_TIME3 = "0000-00-00"
    Private Const INVALID_MIN_DATE_TIME4 = "0000.00.00"

    Public ReadOnly Property ID As Long
        Get
            Return _id
        End Get
    End Property

    ''' <summary>
    ''' Stays -1 when no positive id is given and none can be read from the data.
    ''' DatabaseCommandParameter rejects ids of zero or less, so in that case blob parameters are
    ''' not created.
    ''' </summary>
    Private _id As Long = -1
    Private _table_t As String
    Public ReadOnly Property Table_T As String Implements IDatabaseCommandArgs(Of Dictionary(Of String, String)).Table_T
        Get
            Return _table_t
        End Get
    End Property

    Private _data As Dictionary(Of String, String)
    Public ReadOnly Property Data As Dictionary(Of String, String)
        Get
            Return _data
        End Get
    End Property

    ''' <summary>
    ''' Filled only as a side effect of FormattedData, with one entry per blob column. The list is
    ''' never cleared, so calling FormattedData twice adds the entries again.
    ''' </summary>
    Private _parameters As New List(Of DatabaseCommandParameter)
    Public Property Parameters As List(Of DatabaseCommandParameter)
        Get
            Return _parameters
        End Get
        Private Set(value As List(Of DatabaseCommandParameter))
            _parameters = value
        End Set
    End Property

    ''' <summary>
    ''' A positive entitityID is used as given. Otherwise the id is read from the data dictionary,
    ''' and a missing or unconvertible entry leaves _id at -1 because the conversion error is
    ''' swallowed.
    ''' </summary>
    Public Sub New(t As String, dat As Dictionary(Of String, String), Optional entitityID As Long = 0)
        If dat Is Nothing Then
            Throw New ArgumentNullException
        End If
        _table_t = t
        _data = dat

        If entitityID > 0 Then
            _id = entitityID
        Else
            Dim id_key = ""
            If Data.ContainsKey(id_key) Then
                Try
                    _id = Convert.ToInt64(Data.Item(id_key))
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is a plain substring test, so a zero date anywhere in the value counts. All four checks
    ''' run because Or does not short-circuit.
    ''' </summary>
    Private Function ContainsInvalidMinDate(ByVal value As String) As Boolean
        Return value.Contains(INVALID_MIN_DATE_TIME) Or value.Contains(INVALID_MIN_DATE_TIME2) Or value.Contains(INVALID_MIN_DATE_TIME3) Or value.Contains(INVALID_MIN_DATE_TIME4)
    End Function

    ''' <summary>
    ''' Diese Methode hat die Aufgabe die Daten für einen Datenbankaufruf zu formatieren.
    ''' </summary>
    ''' <remarks>Parameter können hier nicht verwendet werden</remarks>
    Public Function FormattedData() As Dictionary(Of String, String)
        ' Walks each data key, finds its column in the Mapper metadata for Table_T, and converts
        ' the value according to the column's DATA_TYPE. Keys without a matching column are left
        ' out of the result.
        If Data Is Nothing Then
            Return Nothing
        End If
        Dim returnValue As New Dictionary(Of String, String)
        Try
            ' The column list is loaded lazily. Mapper throws for a table it cannot find, and that
            ' exception is rethrown below.
            Dim columnList = Mapper.Instance.Item(Table_T)

            Dim value As String = ""
            For Each pair In Data.Keys
                If Data(pair) IsNot Nothing Then
                    ' Quotes are doubled and backslashes escaped before any quoting, so O'Brien
                    ' becomes O''Brien. A null value becomes the empty string so that the nullable
                    ' rule can apply to it.
                    value = Data(pair).Replace("'", "''")
                    value = value.Replace("\", "\\")
                Else
                    value = ""
                End If
                For Each col In columnList
                    If col.COLUMN_NAME = pair Then
                        Dim isnull As Boolean = False
                        ' An empty value in a nullable column becomes the literal NULL and skips
                        ' every type conversion below.
                        If col.IS_NULLABLE.ToLower.ToString = "yes" And String.IsNullOrEmpty(value) Then
                            value = ""
                            isnull = True
                            returnValue.Add(col.COLUMN_NAME, "NULL")
                            Exit For
                        End If

                        ' The raw value goes into Parameters under the name ?column, and the SQL
                        ' value becomes NULL. If the parameter constructor throws, for example
                        ' because ID is -1, no parameter is added.
                        If col.DATA_TYPE.ToLower.Contains("blob") Then
                            Try
                                Dim paramQuestionMark = "?"
                                Parameters.Add(New DatabaseCommandParameter(ID, paramQuestionMark & pair, value, col))
                            Catch ex As Exception

                            End Try
                            value = "NULL"
                        End If

                        ' And and AndAlso bind tighter than Or, so the isnull test only guards the
                        ' text case. isnull is always False here anyway, because the path that
                        ' sets it exits above.
                        If col.DATA_TYPE.ToLower.Contains("char") Or col.DATA_TYPE.ToLower.Contains("text") AndAlso Not isnull Then
                            ' An over-long varchar value is cut from the unescaped original and
                            ' escaped afterwards. For example, with a limit of 5, abc'defg is cut
                            ' to abc'd and becomes 'abc''d'.
                            If col.DATA_TYPE.ToLower.Contains("varchar") And If(Data(pair), "").Length > col.CHARACTER_MAXIMUM_LENGTH Then
                                value = "'" & Data(pair).Substring(0, col.CHARACTER_MAXIMUM_LENGTH).Replace("'", "''").Replace("\", "\\") & "'"
                            Else
                                value = "'" & value & "'"
                            End If
                            value = value.Trim()
                        End If
                        If col.DATA_TYPE.ToLower.Contains("datetime") Then

                            ' A plus sign marks an ISO value with an offset: T becomes a space and
                            ' everything from the plus sign onward is cut. Replace keeps the
                            ' length unchanged, so the index taken from the unmodified value still
                            ' fits. If parsing fails, the cut text is kept with dots turned into
                            ' dashes.
                            If value.IndexOf("+") > -1 Then
                                Try
                                    value = "'" & Date.Parse(value.Replace("T", " ").Substring(0, value.IndexOf("+")).Replace("'", "")).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                                Catch
                                    value = value.Replace("T", " ").Substring(0, value.IndexOf("+")).Replace("'", "").Replace(".", "-")
                                    value = "'" & value & "'"
                                End Try
                            Else
                                ' Quotes are stripped before parsing. A zero date keeps its time
                                ' part after the first ten characters, so 00.00.0000 12:30:00
                                ' becomes '1899-12-30 12:30:00'. An unparsable value becomes NULL.
                                value = value.Replace("'", "")

                                Try
                                    If ContainsInvalidMinDate(value) Then
                                        If value.Length > 10 Then
                                            value = "'1899-12-30" & value.Substring(10, value.Length - 10) & "'"
                                        Else
                                            value = "'" & MIN_DATE_TIME_STRING & "'"
                                        End If
                                    Else
                                        value = "'" & Date.Parse(value).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                                    End If
                                Catch ex As Exception
                                    value = "NULL"
                                End Try
                            End If

                        ElseIf col.DATA_TYPE.ToLower.Contains("date") Then
                            ' Reached only for date types that are not datetime, because
                            ' "datetime" also contains "date". Only the date part is kept.
                            Try
                                value = "'" & Date.Parse(value.Replace("'", "")).ToString("yyyy-MM-dd") & "'"
                            Catch ex As Exception
                                value = "NULL"
                            End Try
                        End If

                        ' The value is still unquoted here, so it is parsed directly. An
                        ' unparsable value becomes NULL.
                        If col.DATA_TYPE.ToLower.Contains("timestamp") Then
                            Try
                                value = "'" & Date.Parse(value).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                            Catch
                                value = "NULL"
                            End Try
                        End If

                        ' Booleans arrive as the text true or false. true maps to 1 for the
                        ' besuchsbericht table and to -1 for every other table, and false maps to
                        ' 0. An empty value takes the column default when one exists.
                        If col.DATA_TYPE.ToLower.Contains("tinyint") Then 'doppelte Bedingung, da C# dies als Bool übergeben hat.
                            If col.TABLE_NAME = "besuchsbericht" Then
                                If value.ToLower = "true" Then value = "1"
                            Else
                                If value.ToLower = "true" Then value = "-1"
                            End If

                            If value.ToLower = "false" Then value = "0"
                            If String.IsNullOrEmpty(value) And Not String.IsNullOrEmpty(col.COLUMN_DEFAULT) Then
                                value = col.COLUMN_DEFAULT
                            End If
                        End If

                        Dim numericValue As Double
                        ' Other types are quoted unless the value is NULL, True or False, or
                        ' parses as an invariant-culture number. For example, 3.5 stays bare while
                        ' 3,5 becomes '3,5'.
                        If Not (col.DATA_TYPE.ToLower.Contains("char") Or col.DATA_TYPE.ToLower.Contains("text") Or col.DATA_TYPE.ToLower.Contains("date") Or col.DATA_TYPE.ToLower.Contains("timestamp") Or col.DATA_TYPE.ToLower.Contains("blob")) AndAlso value <> "NULL" AndAlso value <> "True" AndAlso value <> "False" AndAlso Not Double.TryParse(value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, numericValue) Then
                            value = "'" & value & "'"
                        End If

                        ' Exit For stops at the first column with this name, so each data key adds
                        ' at most one entry.
                        returnValue.Add(col.COLUMN_NAME, value)
                        Exit For
                    End If
                Next

            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return returnValue
    End Function

End Class
End Namespace
