Imports System.Windows.Media.Animation
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports altatec.Database

''' <summary>
''' Holds one row of the laender table: an id key, four ISO text fields and a TStamp. Getlaender
''' loads the rows, and Update and Delete write back keyed on id.
''' </summary>
Public Class laender
    Inherits EntitieBase


    ''' <summary>
    ''' Writes the backing fields directly, so constructing an object raises no PropertyChanged
    ''' events.
    ''' </summary>
    Sub New(ByVal id As Long, ByVal iso_num As String, ByVal iso_long As String, ByVal iso_2 As String, ByVal iso_3 As String, ByVal tstamp As DateTime)
        _id = id
        _ISO_Num = iso_num
        _ISO_Long = iso_long
        _ISO_2 = iso_2
        _ISO_3 = iso_3
        _TStamp = tstamp
    End Sub

    Sub New()
    End Sub

    ''' <summary>
    ''' The value -1 means no key has been assigned yet. Update asks ZählerID for a new one before
    ''' inserting.
    ''' </summary>
    Private _id As Long = -1
    ''' <summary>
    ''' Primärschlüssel
    ''' </summary>
    ''' <value>Long</value>
    Public Property id() As Long
        Get
            Return _id
        End Get
        Set(ByVal value As Long)
            _id = value
            ' The string passed must equal the property name so that bindings on id are refreshed.
            NotifyPropertyChanged("id")
        End Set
    End Property
    Private _ISO_Num As String
    ''' <value>String</value>
    Public Property ISO_Num() As String
        Get
            Return _ISO_Num
        End Get
        Set(ByVal value As String)
            _ISO_Num = value
            NotifyPropertyChanged("ISO_Num")
        End Set
    End Property
    Private _ISO_Long As String
    ''' <value>String</value>
    Public Property ISO_Long() As String
        Get
            Return _ISO_Long
        End Get
        Set(ByVal value As String)
            _ISO_Long = value
            NotifyPropertyChanged("ISO_Long")
        End Set
    End Property
    Private _ISO_2 As String
    ''' <value>String</value>
    Public Property ISO_2() As String
        Get
            Return _ISO_2
        End Get
        Set(ByVal value As String)
            _ISO_2 = value
            NotifyPropertyChanged("ISO_2")
        End Set
    End Property
    Private _ISO_3 As String
    ''' <value>String</value>
    Public Property ISO_3() As String
        Get
            Return _ISO_3
        End Get
        Set(ByVal value As String)
            _ISO_3 = value
            NotifyPropertyChanged("ISO_3")
        End Set
    End Property
    Private _TStamp As DateTime
    ''' <value>DateTime</value>
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' Queries laender and returns one new laender per row, in reader order. An empty result gives
    ''' an empty collection. Unread or NULL columns keep their defaults: id -1, strings Nothing,
    ''' TStamp DateTime.MinValue.
    ''' </summary>
    Public Function Getlaender(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of laender)

        Dim tmpReturns As New ObservableCollection(Of laender)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty

        ' Normalises field names for the mapping loop. For example, "laender.ISO_2, iso_3" becomes
        ' "ISO_2" and " ISO_3", and the spaces are trimmed in the Select Case.
        Dim feldList() As String = Split(sFelder.ToUpper.Replace("LAENDER.", ""), ",")

        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM laender;"
            Else
                sql = String.Format("SELECT * FROM laender WHERE {0}; ", WhereBediengung)
            End If

        Else

            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM laender;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM laender WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        ' Inserts sFelder and WhereBediengung into the statement unchanged. For example, "ISO_2"
        ' with "ISO_3 = 'AUT'" yields SELECT ISO_2 FROM laender WHERE ISO_3 = 'AUT'; and an empty
        ' condition drops the WHERE clause.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM laender;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM laender WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Disposing the container at the end of the Using block releases the reader even if
        ' reading a row throws.
        Using AktuellerContainer As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If AktuellerContainer.Reader.HasRows = True Then

                While AktuellerContainer.Reader.Read()
                    Dim AktuellerDatensatz As New laender
                    ' The "*" branch checks NULL by position 0 to 5 but reads values by name. This
                    ' requires the table column order id, ISO_Num, ISO_Long, ISO_2, ISO_3, TStamp.
                    If sFelder = "*" Then
                        If Not AktuellerContainer.Reader.IsDBNull(0) Then AktuellerDatensatz.id = CLng(AktuellerContainer.Reader("id"))
                        If Not AktuellerContainer.Reader.IsDBNull(1) Then AktuellerDatensatz.ISO_Num = (AktuellerContainer.Reader("ISO_Num")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(2) Then AktuellerDatensatz.ISO_Long = (AktuellerContainer.Reader("ISO_Long")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(3) Then AktuellerDatensatz.ISO_2 = (AktuellerContainer.Reader("ISO_2")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(4) Then AktuellerDatensatz.ISO_3 = (AktuellerContainer.Reader("ISO_3")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(5) Then AktuellerDatensatz.TStamp = AktuellerContainer.Reader.GetDateTime("TStamp")
                    Else
                        ' Requested names without a matching Case are ignored, so their properties
                        ' stay at their defaults.
                        For Each sFeld As String In feldList
                            Select Case sFeld.Trim
                                Case "ID"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("id")) Then AktuellerDatensatz.id = CLng(AktuellerContainer.Reader("id"))
                                Case "ISO_NUM"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("ISO_Num")) Then AktuellerDatensatz.ISO_Num = (AktuellerContainer.Reader("ISO_Num")).ToString()
                                Case "ISO_LONG"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("ISO_Long")) Then AktuellerDatensatz.ISO_Long = (AktuellerContainer.Reader("ISO_Long")).ToString()
                                Case "ISO_2"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("ISO_2")) Then AktuellerDatensatz.ISO_2 = (AktuellerContainer.Reader("ISO_2")).ToString()
                                Case "ISO_3"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("ISO_3")) Then AktuellerDatensatz.ISO_3 = (AktuellerContainer.Reader("ISO_3")).ToString()
                                Case "TSTAMP"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("TStamp")) Then AktuellerDatensatz.TStamp = AktuellerContainer.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each result object records the Datenbank it was loaded from.
                    AktuellerDatensatz.Database = Datenbank
                    tmpReturns.Add(AktuellerDatensatz)

                End While

            End If
        End Using
        Return tmpReturns
    End Function
    ''' <summary>
    ''' Fügt den Datensatz in die Datenbank ein, bzw. aktualisiert die Daten, sofern die PrimärKey Eigenschaft(en) belegt sind.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn True, wird ein neuer Datensatz angelegt, sofern keiner existiert; sonst wird der bestehende Datensatz aktualisiert</param>
    ''' <returns>True wenn Update erfolgreich</returns>
    ''' <remarks>Erfordert einen Primärschlüssel</remarks>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean


        ' The existence check on id decides between INSERT and UPDATE.
        Dim Zaehler As Long = id
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("laender", "id", Zaehler, Datenbank)
        Dim sSql As String = String.Empty

        ' A new row is created only if none exists and AnlegenWennNeu is True. Otherwise an UPDATE
        ' on the current id is built, which changes nothing when no such row exists.
        If exists = False And AnlegenWennNeu = True Then
            ' An id of -1 is replaced through ZählerID, using a new Database instance when
            ' Datenbank is Nothing. The setter notifies listeners of the new id.
            If id = -1 Then id = If(Datenbank, New altatec.Database.Database()).ZählerID("laender")
            ' TStamp is not part of the inserted columns. The text fields pass through SqlText, so
            ' Nothing is stored as an empty string.
            sSql = "INSERT INTO laender(id, ISO_Num, ISO_Long, ISO_2, ISO_3) VALUES (" & id & ", '" & SqlText(ISO_Num) & "', '" & SqlText(ISO_Long) & "', '" & SqlText(ISO_2) & "', '" & SqlText(ISO_3) & "');"
        Else
            sSql = "UPDATE laender" & _
            " SET id = " & id & ", ISO_Num = '" & SqlText(ISO_Num) & "', ISO_Long = '" & SqlText(ISO_Long) & "', ISO_2 = '" & SqlText(ISO_2) & "', ISO_3 = '" & SqlText(ISO_3) & "'" &
            " WHERE id = " & id & ";"
        End If
        ' A numeric command result of 0 becomes False and any other number becomes True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))


    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string and escapes other values with MySqlHelper.EscapeString,
    ''' so a quote inside ISO_Long stays within the single-quoted literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(wert)
    End Function


    ''' <summary>
    ''' Löscht den Datensatz in der Datenbank, sofern die Kriterien erfüllt werden
    ''' </summary>
    ''' <remarks>Ausgeführt wird: DELETE FROM laender WHERE id = id</remarks>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean

        ' Removes the row whose id equals the current id, and reports True for a nonzero command
        ' result.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM laender WHERE id = " & id, Datenbank))

    End Function

End Class
