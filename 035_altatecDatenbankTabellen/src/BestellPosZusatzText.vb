Imports altatec.Options
Imports altatec.Database

Public Class bestellposzusatztext
        Inherits altatec.MVVM.EntitieBase

#Region "Member"
    ''' <summary>
    ''' -1 means the record has no number yet; Update asks the counter for a real Nummer only while
    ''' this value is still -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _IPosNr As Long
    Private _ZText1 As String
    Private _ZText2 As String
    Private _ZText3 As String
    Private _ZText4 As String
    Private _TStamp As Date
#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no NotifyPropertyChanged events fire while an object
    ''' is built this way.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal iposnr As Long, ByVal ztext1 As String, ByVal ztext2 As String, ByVal ztext3 As String, ByVal ztext4 As String, ByVal tstamp As Date)
        _Nummer = nummer
        _IPosNr = iposnr
        _ZText1 = ztext1
        _ZText2 = ztext2
        _ZText3 = ztext3
        _ZText4 = ztext4
        _TStamp = tstamp
    End Sub

#Region "Properties"
''' <summary>
''' Each setter raises NotifyPropertyChanged with its own property name, even when the new value
''' equals the old one.
''' </summary>
Public Property Nummer() As Long
    Get
        Return _Nummer
    End Get
    Set(ByVal value As Long)
        _Nummer = value
                NotifyPropertyChanged("Nummer")
    End Set
End Property
Public Property IPosNr() As Long
    Get
        Return _IPosNr
    End Get
    Set(ByVal value As Long)
        _IPosNr = value
                NotifyPropertyChanged("IPosNr")
    End Set
End Property
Public Property ZText1() As String
    Get
        Return _ZText1
    End Get
    Set(ByVal value As String)
        _ZText1 = value
                NotifyPropertyChanged("ZText1")
    End Set
End Property
Public Property ZText2() As String
    Get
        Return _ZText2
    End Get
    Set(ByVal value As String)
        _ZText2 = value
                NotifyPropertyChanged("ZText2")
    End Set
End Property
Public Property ZText3() As String
    Get
        Return _ZText3
    End Get
    Set(ByVal value As String)
        _ZText3 = value
                NotifyPropertyChanged("ZText3")
    End Set
End Property
Public Property ZText4() As String
    Get
        Return _ZText4
    End Get
    Set(ByVal value As String)
        _ZText4 = value
                NotifyPropertyChanged("ZText4")
    End Set
    End Property
    ''' <summary>
    ''' TStamp is filled when reading, but neither the INSERT nor the UPDATE in Update writes it
    ''' back.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds a SELECT from the caller's field list and where text, then maps every returned row to
    ''' a new object that remembers Datenbank. Returns an empty collection when nothing matches.
    ''' </summary>
    Public Function Getbestellposzusatztext(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of bestellposzusatztext)
        Dim bestellposzusatztextColl As New ObjectModel.ObservableCollection(Of bestellposzusatztext)
        altatecClient.Init(Nothing)

        Dim SQL As String = String.Empty
        ' The prefix is removed after upper-casing, so it is matched in any case. For example
        ' "bestellposzusatztext.Nummer, ZText1" gives "NUMMER" and " ZTEXT1"; the trailing blank
        ' is trimmed in the Select Case below.
        Dim sCols As String() = Split(sFelder.ToUpper.Replace("BESTELLPOSZUSATZTEXT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM bestellposzusatztext;"
            Else
                SQL = String.Format("SELECT * FROM bestellposzusatztext WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM bestellposzusatztext;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM bestellposzusatztext WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This string is the one sent to the database. For every input it equals the one built in
        ' the branch above.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM bestellposzusatztext;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM bestellposzusatztext WHERE {1}; ", sFelder, WhereBediengung)
        End If

        'SQL bereit jetzt Daten holen
        'mit using stellen wir sicher das die ressourcen nach dem Codeblock
        'wieder frei gegeben werden
        Using dc As DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If dc.Reader.HasRows Then
                While dc.Reader.Read

                    Dim o As New bestellposzusatztext
                    ' With "*" the null checks use fixed ordinals 0 to 6, so the table's column
                    ' order must be Nummer, IPosNr, ZText1 to ZText4, TStamp. A NULL column leaves
                    ' the default, e.g. Nummer stays -1 and texts stay Nothing.
                    If sFelder = "*" Then
                        'alle Felder
                        If dc.Reader.IsDBNull(0) = False Then o.Nummer = CLng(dc.Reader.Item("Nummer"))
                        If dc.Reader.IsDBNull(1) = False Then o.IPosNr = CLng(dc.Reader.Item("IPosNr"))
                        If dc.Reader.IsDBNull(2) = False Then o.ZText1 = dc.Reader.Item("ZText1").ToString
                        If dc.Reader.IsDBNull(3) = False Then o.ZText2 = dc.Reader.Item("ZText2").ToString
                        If dc.Reader.IsDBNull(4) = False Then o.ZText3 = dc.Reader.Item("ZText3").ToString
                        If dc.Reader.IsDBNull(5) = False Then o.ZText4 = dc.Reader.Item("ZText4").ToString
                        If dc.Reader.IsDBNull(6) = False Then o.TStamp = dc.Reader.GetDateTime("TStamp")
                    Else
                        'oder einzelene felder
                        For Each _Col As String In sCols
                            ' Columns are looked up by name here, so the order in sFelder does not
                            ' matter. Names that match no Case, such as aliases or expressions,
                            ' are skipped and leave their property at its default.
                            Select Case _Col.Trim
                                Case "NUMMER" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) = False Then o.Nummer = CLng(dc.Reader.Item("Nummer"))
                                Case "IPOSNR" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("IPosNr")) = False Then o.IPosNr = CLng(dc.Reader.Item("IPosNr"))
                                Case "ZTEXT1" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText1")) = False Then o.ZText1 = dc.Reader.Item("ZText1").ToString
                                Case "ZTEXT2" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText2")) = False Then o.ZText2 = dc.Reader.Item("ZText2").ToString
                                Case "ZTEXT3" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText3")) = False Then o.ZText3 = dc.Reader.Item("ZText3").ToString
                                Case "ZTEXT4" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText4")) = False Then o.ZText4 = dc.Reader.Item("ZText4").ToString
                                Case "TSTAMP" : If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) = False Then o.TStamp = dc.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If

                    ' Every loaded object keeps the database it was read from.
                    o.Database = Datenbank
                    bestellposzusatztextColl.Add(o)

                End While
            End If
        End Using

        Return bestellposzusatztextColl
    End Function

#Region "Update"
    ''' <summary>
    ''' Checks by Nummer whether the row exists. It inserts only when the row is missing and
    ''' AnlegenWennNeu is True. In every other case it issues an UPDATE, which changes no row if the
    ''' record is missing.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean

        'gibt es schon einen Eintrag in der DB?
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("bestellposzusatztext", "Nummer", Nummer, Datenbank) 'id vergleich nach Nummer

        Dim SQL As String = String.Empty
        If exists = False And AnlegenWennNeu Then
            'create new database-entry
            If Nummer = -1 Then
                ' When Datenbank is Nothing, a new Database instance supplies the counter value.
                ' The new number is set through the property, so listeners see it before the
                ' INSERT runs.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("bestellposzusatztext")
            End If
            ' Nummer and IPosNr are written as bare numbers. The texts are escaped and quoted.
            SQL = String.Concat("INSERT INTO bestellposzusatztext(Nummer, IPosNr, ZText1, ZText2, ZText3, ZText4) VALUES (", Nummer, ", ", IPosNr, ", '", EscapeSql(ZText1), "', '", EscapeSql(ZText2), "', '", EscapeSql(ZText3), "', '", EscapeSql(ZText4), "');")
        Else
            'update database-entry
            SQL = String.Concat("UPDATE bestellposzusatztext SET Nummer = ", Nummer, ", IPosNr = ", IPosNr, ", ZText1 = '", EscapeSql(ZText1), "', ZText2 = '", EscapeSql(ZText2), "', ZText3 = '", EscapeSql(ZText3), "', ZText4 = '", EscapeSql(ZText4), "' WHERE Nummer = ", Nummer, ";")
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank)

    End Function

    ''' <summary>
    ''' Nothing passes through unchanged. String.Concat then treats it as empty, so a missing text
    ''' is stored as '' rather than NULL.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
#End Region

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes by the current Nummer only. The object's properties, including Nummer, are left
        ' as they were.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM bestellposzusatztext WHERE Nummer = " & Nummer, Datenbank)
    End Function

#End Region

End Class
