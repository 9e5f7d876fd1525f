''' <summary>
''' Holds the parts of a database connection string and converts between those parts and the text
''' form. The public constructor or the properties set the parts, and getConnectionString joins them
''' with a fixed tail of options. tryParse or Parse splits a text back into parts and collects every
''' unclaimed entry in AdditionalParameters. Parse depends on tryParse returning an instance, so
''' input without host, database, user and port fails there.
''' </summary>
Public Class ConnectionString
    Private m_username As String
    Private m_password As String
    Private m_port As String
    Private m_hostname As String
    Private m_databaseName As String
    Private m_additionalParameters As String

    ''' <summary>
    ''' Used only by tryParse, to start from an instance whose parts are all Nothing.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' AdditionalParameters stays Nothing here, and getConnectionString does not read it.
    ''' </summary>
    Public Sub New(_host As String, _databaseName As String, _username As String, _password As String, _port As String)
        Hostname = _host
        DatabaseName = _databaseName
        Username = _username
        Password = _password
        Port = _port
    End Sub

    Public Function getConnectionString() As String
        Dim result As String = String.Empty

        ' Leaves out the pwd entry when Password is Nothing or empty. For example, host "db1",
        ' database "shop", user "app", port "3306" and no password give
        ' "server=db1;database=shop;uid=app;port=3306;default command timeout=3600;Allow Zero
        ' Datetime=True;CharSet=utf8;".
        If String.IsNullOrEmpty(Password) Then
            result = "server=" + Hostname + ";" + _
                                    "database=" + DatabaseName + ";" + _
                                    "uid=" + Username + ";" + _
                                    "port=" + Port + ";" + _
                                    "default command timeout=3600;Allow Zero Datetime=True;CharSet=utf8" + _
                                    ";"
        Else
            ' Uses the same layout with pwd inserted between uid and port. The timeout, zero-date
            ' and charset options are fixed, and AdditionalParameters takes no part.
            result = "server=" + Hostname + ";" + _
                                    "database=" + DatabaseName + ";" + _
                                    "uid=" + Username + ";" + _
                                    "pwd=" + Password + ";" + _
                                    "port=" + Port + ";" + _
                                    "default command timeout=3600;Allow Zero Datetime=True;CharSet=utf8" + _
                                    ";"
        End If

        Return result
    End Function

    Public Property Username As String
        Get
            Return m_username
        End Get
        Set(value As String)
            m_username = value
        End Set
    End Property

    Public Property Password As String
        Get
            Return m_password
        End Get
        Set(value As String)
            m_password = value
        End Set
    End Property

    Public Property Port As String
        Get
            Return m_port
        End Get
        Set(value As String)
            m_port = value
        End Set
    End Property

    Public Property Hostname As String
        Get
            Return m_hostname
        End Get
        Set(value As String)
            m_hostname = value
        End Set
    End Property

    Public Property DatabaseName As String
        Get
            Return m_databaseName
        End Get
        Set(value As String)
            m_databaseName = value
        End Set
    End Property

    Public Property AdditionalParameters As String
        Get
            Return m_additionalParameters
        End Get
        Set(value As String)
            m_additionalParameters = value
        End Set
    End Property

    ''' <summary>
    ''' Splits on semicolons. A Nothing input throws NullReferenceException at Split.
    ''' </summary>
    Public Shared Function tryParse(mConnectionString As String) As ConnectionString
        Return tryParse(mConnectionString, ";")
    End Function

    Private Shared Function tryParse(mConnectionString As String, delimiter As Char) As ConnectionString

        ' Each segment should be one key=value pair. An empty segment, such as the one after a
        ' trailing semicolon, is skipped below.
        Dim params() As String = mConnectionString.Split(delimiter)

        Dim mResult As New ConnectionString
        With mResult
            Dim paramIsCommon As Boolean
            For Each param In params

                ' Stays True unless one of the checks below claims the segment for a named part.
                paramIsCommon = True

                ' Keys are matched as case-insensitive substrings, so "Server=" and "SERVER=" both
                ' match. Only the first segment for each part is taken, and a later duplicate
                ' lands in AdditionalParameters.
                If param.ToLower.Contains("server") Then
                    If String.IsNullOrEmpty(.Hostname) Then
                        .Hostname = getSQLParamValue(param)
                        paramIsCommon = False
                    End If
                End If

                If param.ToLower.Contains("database") Then
                    If String.IsNullOrEmpty(.DatabaseName) Then
                        .DatabaseName = getSQLParamValue(param)
                        paramIsCommon = False
                    End If
                End If

                If param.ToLower.Contains("uid") Then
                    If String.IsNullOrEmpty(.Username) Then
                        .Username = getSQLParamValue(param)
                        paramIsCommon = False
                    End If
                End If

                If param.ToLower.Contains("pwd") Then
                    If String.IsNullOrEmpty(.Password) Then
                        .Password = getSQLParamValue(param)
                        paramIsCommon = False
                    End If
                End If

                If param.ToLower.Contains("port") Then
                    If String.IsNullOrEmpty(.Port) Then
                        .Port = getSQLParamValue(param)
                        paramIsCommon = False
                    End If
                End If

                ' Unclaimed segments are appended together with their semicolon, and appending to
                ' the initial Nothing acts like appending to an empty string. For example,
                ' "server=db1;database=shop;uid=app;pwd=pw;port=3306;CharSet=utf8;" yields
                ' Hostname "db1", Port "3306" and AdditionalParameters "CharSet=utf8;".
                If Not String.IsNullOrEmpty(param) Then
                    If paramIsCommon Then
                        .AdditionalParameters = .AdditionalParameters & param & ";"
                    End If
                End If
            Next

            ' Fails only when host, database, user and port are all empty. A string holding just a
            ' password still gets an instance.
            If String.IsNullOrEmpty(.Hostname) And _
                String.IsNullOrEmpty(.DatabaseName) And _
                String.IsNullOrEmpty(.Username) And _
                String.IsNullOrEmpty(.Port) Then
                Return Nothing
            End If

        End With

        Return mResult
    End Function

    Public Sub Parse(cs As String)
        ' If tryParse returns Nothing, the next line throws NullReferenceException before any part
        ' of this instance changes.
        Dim mCS As ConnectionString = ConnectionString.tryParse(cs)
        Hostname = mCS.Hostname
        AdditionalParameters = mCS.AdditionalParameters
        DatabaseName = mCS.DatabaseName
        Username = mCS.Username
        Password = mCS.Password
        Port = mCS.Port
    End Sub

    Private Shared Function getSQLParamValue(param As String) As String
        ' Takes everything after the first "=". For "port=3306", IndexOf gives 4, so start is 5
        ' and length is 9-1-4=4, giving "3306"; "pwd=a=b" keeps "a=b". Without "=", IndexOf is -1,
        ' so the whole segment comes back. Spaces around the value are kept.
        Dim startPoint As Integer = param.IndexOf("=") + 1
        Dim length As Integer = param.Length - 1 - param.IndexOf("=")
        Return param.Substring(startPoint, length)
    End Function

End Class
