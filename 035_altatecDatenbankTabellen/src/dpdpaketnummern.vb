Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

''' <summary>
''' Maps one row of the table dpdpaketnummern to an observable entity; every property setter raises
''' a change notification through the base class, and the methods below load rows into new
''' instances, write an instance back by its key Nummer, or delete it by that key.
''' </summary>
Public Class dpdpaketnummern
    Inherits altatec.MVVM.EntitieBase
#Region "Konstructor"
    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1; Update reads that as "no key assigned
    ''' yet" and draws a new one when it inserts.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly rather than the properties, so building an instance this
    ''' way raises no change notifications; the parameters follow the table's column order, with
    ''' TStamp fourth.
    ''' </summary>
    Public Sub New(nummer As Long, auftragsnummer As Long, paketnummer As String, tstamp As DateTime, url As String, art As String, bestaetigungsmailjn As Integer, preis As String, upslinkauftragsnr1 As Long, upslinkauftragsnr2 As Long, upslinkauftragsnr3 As Long, upslinkauftragsnr4 As Long, upslinkauftragsnr5 As Long, upslinkauftragsnr6 As Long)
        _Nummer = nummer
        _Auftragsnummer = auftragsnummer
        _Paketnummer = paketnummer
        _TStamp = tstamp
        _URL = url
        _art = art
        _BestaetigungsMailJN = bestaetigungsmailjn
        _Preis = preis
        _UPSLinkAuftragsNr1 = upslinkauftragsnr1
        _UPSLinkAuftragsNr2 = upslinkauftragsnr2
        _UPSLinkAuftragsNr3 = upslinkauftragsnr3
        _UPSLinkAuftragsNr4 = upslinkauftragsnr4
        _UPSLinkAuftragsNr5 = upslinkauftragsnr5
        _UPSLinkAuftragsNr6 = upslinkauftragsnr6
    End Sub
#End Region
#Region "Eigenschaften"
    ''' <summary>
    ''' -1 marks an entity that has no key yet; Update replaces it with a counter value before
    ''' inserting, and Delete or an UPDATE with -1 would target key -1.
    ''' </summary>
    Private _Nummer As Long = -1

    ''' <summary>
    ''' Each setter stores the value and then raises a notification with the property's own name, so
    ''' loading a row through these properties in Getdpdpaketnummern raises one notification per
    ''' non-null column read.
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


    Private _Auftragsnummer As Long

    Public Property Auftragsnummer() As Long
        Get
            Return _Auftragsnummer
        End Get
        Set(ByVal value As Long)
            _Auftragsnummer = value
            NotifyPropertyChanged("Auftragsnummer")
        End Set
    End Property


    Private _Paketnummer As String

    Public Property Paketnummer() As String
        Get
            Return _Paketnummer
        End Get
        Set(ByVal value As String)
            _Paketnummer = value
            NotifyPropertyChanged("Paketnummer")
        End Set
    End Property


    Private _TStamp As DateTime

    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    Private _URL As String

    Public Property URL() As String
        Get
            Return _URL
        End Get
        Set(ByVal value As String)
            _URL = value
            NotifyPropertyChanged("URL")
        End Set
    End Property


    Private _art As String

    Public Property art() As String
        Get
            Return _art
        End Get
        Set(ByVal value As String)
            _art = value
            NotifyPropertyChanged("art")
        End Set
    End Property


    ''' <summary>
    ''' Kept as a plain number; Update writes it unquoted, and a NULL column on load leaves it at 0.
    ''' </summary>
    Private _BestaetigungsMailJN As Integer

    Public Property BestaetigungsMailJN() As Integer
        Get
            Return _BestaetigungsMailJN
        End Get
        Set(ByVal value As Integer)
            _BestaetigungsMailJN = value
            NotifyPropertyChanged("BestaetigungsMailJN")
        End Set
    End Property


    ''' <summary>
    ''' Held as text even though it is a price: on load, whatever the column returns is turned into
    ''' its string form, and Update writes it back quoted and escaped.
    ''' </summary>
    Private _Preis As String

    Public Property Preis() As String
        Get
            Return _Preis
        End Get
        Set(ByVal value As String)
            _Preis = value
            NotifyPropertyChanged("Preis")
        End Set
    End Property


    ''' <summary>
    ''' The six link numbers behave the same way: Long values that stay 0 when the column is NULL
    ''' and are written unquoted by Update.
    ''' </summary>
    Private _UPSLinkAuftragsNr1 As Long

    Public Property UPSLinkAuftragsNr1() As Long
        Get
            Return _UPSLinkAuftragsNr1
        End Get
        Set(ByVal value As Long)
            _UPSLinkAuftragsNr1 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr1")
        End Set
    End Property


    Private _UPSLinkAuftragsNr2 As Long

    Public Property UPSLinkAuftragsNr2() As Long
        Get
            Return _UPSLinkAuftragsNr2
        End Get
        Set(ByVal value As Long)
            _UPSLinkAuftragsNr2 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr2")
        End Set
    End Property


    Private _UPSLinkAuftragsNr3 As Long

    Public Property UPSLinkAuftragsNr3() As Long
        Get
            Return _UPSLinkAuftragsNr3
        End Get
        Set(ByVal value As Long)
            _UPSLinkAuftragsNr3 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr3")
        End Set
    End Property


    Private _UPSLinkAuftragsNr4 As Long

    Public Property UPSLinkAuftragsNr4() As Long
        Get
            Return _UPSLinkAuftragsNr4
        End Get
        Set(ByVal value As Long)
            _UPSLinkAuftragsNr4 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr4")
        End Set
    End Property


    Private _UPSLinkAuftragsNr5 As Long

    Public Property UPSLinkAuftragsNr5() As Long
        Get
            Return _UPSLinkAuftragsNr5
        End Get
        Set(ByVal value As Long)
            _UPSLinkAuftragsNr5 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr5")
        End Set
    End Property


    Private _UPSLinkAuftragsNr6 As Long

    Public Property UPSLinkAuftragsNr6() As Long
        Get
            Return _UPSLinkAuftragsNr6
        End Get
        Set(ByVal value As Long)
            _UPSLinkAuftragsNr6 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr6")
        End Set
    End Property

#End Region
#Region "Methoden"
    ''' <summary>
    ''' Runs a SELECT on dpdpaketnummern and returns one new entity per row. sFelder is either "*"
    ''' or a comma-separated column list, and WhereBediengung is inserted into the SQL as written.
    ''' An empty result gives an empty collection, not Nothing. The instance it is called on is not
    ''' read or changed.
    ''' </summary>
    Public Function Getdpdpaketnummern( _
ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of dpdpaketnummern)
        Dim erg As New ObservableCollection(Of dpdpaketnummern)
        altatecClient.Init(Nothing)
        Dim mySQL As String = String.Empty

        ' Normalises the requested column list for the Select Case below: "dpdpaketnummern.Nummer,
        ' Preis" becomes the entries "NUMMER" and " PREIS". The leading space is removed by Trim
        ' at the match, while sFelder itself goes into the SQL unchanged, so table-qualified names
        ' still work in the query.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("DPDPAKETNUMMERN.", ""), ",")


        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                mySQL = "SELECT * FROM dpdpaketnummern;"
            Else
                mySQL = String.Format("SELECT * FROM dpdpaketnummern WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                mySQL = String.Format("SELECT {0} FROM dpdpaketnummern;", sFelder)
            Else
                mySQL = String.Format("SELECT {0} FROM dpdpaketnummern WHERE {1}; ", _
                                      sFelder, WhereBediengung)
            End If
        End If

        ' Produces the statement that is actually run. For example, sFelder "Nummer, Preis" with
        ' WhereBediengung "Auftragsnummer = 5" gives "SELECT Nummer, Preis FROM dpdpaketnummern
        ' WHERE Auftragsnummer = 5; ", and an empty condition drops the WHERE clause.
        If WhereBediengung = String.Empty Then
            mySQL = String.Format("SELECT {0} FROM dpdpaketnummern;", sFelder)
        Else
            mySQL = String.Format("SELECT {0} FROM dpdpaketnummern WHERE {1}; ", _
                                  sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, when reading finishes or
        ' when an exception leaves the block.
        Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(mySQL, Datenbank)
            If DB.Reader.HasRows = True Then
                While DB.Reader.Read
                    Dim neu As New dpdpaketnummern

                    ' With "*" the null checks go by position 0 to 13 but the values are read by
                    ' column name, so this branch assumes the table's physical column order
                    ' matches the order of the checks. A NULL column simply leaves the property at
                    ' its default (0, Nothing, or -1 for Nummer).
                    If sFelder = "*" Then

                        If Not DB.Reader.IsDBNull(0) Then
                            neu.Nummer = CType(DB.Reader("Nummer"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(1) Then
                            neu.Auftragsnummer = CType(DB.Reader("Auftragsnummer"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(2) Then
                            neu.Paketnummer = DB.Reader("Paketnummer").ToString
                        End If
                        If Not DB.Reader.IsDBNull(3) Then
                            ' Read with GetDateTime instead of CType, so the column must come back
                            ' as a date/time value or the read throws.
                            neu.TStamp = DB.Reader.GetDateTime("TStamp")
                        End If
                        If Not DB.Reader.IsDBNull(4) Then
                            neu.URL = DB.Reader("URL").ToString
                        End If
                        If Not DB.Reader.IsDBNull(5) Then
                            neu.art = DB.Reader("art").ToString
                        End If
                        If Not DB.Reader.IsDBNull(6) Then
                            neu.BestaetigungsMailJN = CType(DB.Reader("BestaetigungsMailJN"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(7) Then
                            neu.Preis = DB.Reader("Preis").ToString
                        End If
                        If Not DB.Reader.IsDBNull(8) Then
                            neu.UPSLinkAuftragsNr1 = CType(DB.Reader("UPSLinkAuftragsNr1"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(9) Then
                            neu.UPSLinkAuftragsNr2 = CType(DB.Reader("UPSLinkAuftragsNr2"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(10) Then
                            neu.UPSLinkAuftragsNr3 = CType(DB.Reader("UPSLinkAuftragsNr3"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(11) Then
                            neu.UPSLinkAuftragsNr4 = CType(DB.Reader("UPSLinkAuftragsNr4"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(12) Then
                            neu.UPSLinkAuftragsNr5 = CType(DB.Reader("UPSLinkAuftragsNr5"), Long)
                        End If
                        If Not DB.Reader.IsDBNull(13) Then
                            neu.UPSLinkAuftragsNr6 = CType(DB.Reader("UPSLinkAuftragsNr6"), Long)
                        End If
                    Else
                        ' Only names listed in the Select Case are copied. A requested entry that
                        ' matches none of them, such as an expression or an alias, is skipped, and
                        ' a column named twice is just assigned twice. GetOrdinal throws if a
                        ' matched name is missing from the result set.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) Then
                                        neu.Nummer = CType(DB.Reader("Nummer"), Long)
                                    End If
                                Case "AUFTRAGSNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Auftragsnummer")) Then
                                        neu.Auftragsnummer = CType(DB.Reader("Auftragsnummer"), Long)
                                    End If
                                Case "PAKETNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Paketnummer")) Then
                                        neu.Paketnummer = DB.Reader("Paketnummer").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then
                                        neu.TStamp = DB.Reader.GetDateTime("TStamp")
                                    End If
                                Case "URL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("URL")) Then
                                        neu.URL = DB.Reader("URL").ToString
                                    End If
                                Case "ART"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("art")) Then
                                        neu.art = DB.Reader("art").ToString
                                    End If
                                Case "BESTAETIGUNGSMAILJN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("BestaetigungsMailJN")) Then
                                        neu.BestaetigungsMailJN = CType(DB.Reader("BestaetigungsMailJN"), Integer)
                                    End If
                                Case "PREIS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Preis")) Then
                                        neu.Preis = DB.Reader("Preis").ToString
                                    End If
                                Case "UPSLINKAUFTRAGSNR1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("UPSLinkAuftragsNr1")) Then
                                        neu.UPSLinkAuftragsNr1 = CType(DB.Reader("UPSLinkAuftragsNr1"), Long)
                                    End If
                                Case "UPSLINKAUFTRAGSNR2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("UPSLinkAuftragsNr2")) Then
                                        neu.UPSLinkAuftragsNr2 = CType(DB.Reader("UPSLinkAuftragsNr2"), Long)
                                    End If
                                Case "UPSLINKAUFTRAGSNR3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("UPSLinkAuftragsNr3")) Then
                                        neu.UPSLinkAuftragsNr3 = CType(DB.Reader("UPSLinkAuftragsNr3"), Long)
                                    End If
                                Case "UPSLINKAUFTRAGSNR4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("UPSLinkAuftragsNr4")) Then
                                        neu.UPSLinkAuftragsNr4 = CType(DB.Reader("UPSLinkAuftragsNr4"), Long)
                                    End If
                                Case "UPSLINKAUFTRAGSNR5"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("UPSLinkAuftragsNr5")) Then
                                        neu.UPSLinkAuftragsNr5 = CType(DB.Reader("UPSLinkAuftragsNr5"), Long)
                                    End If
                                Case "UPSLINKAUFTRAGSNR6"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("UPSLinkAuftragsNr6")) Then
                                        neu.UPSLinkAuftragsNr6 = CType(DB.Reader("UPSLinkAuftragsNr6"), Long)
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded entity records the database it was read from before it is added.
                    neu.Database = Datenbank
                    erg.Add(neu)
                End While
            End If
        End Using

        Return erg
    End Function


    ''' <summary>
    ''' Writes the entity by its key Nummer. It inserts only when no row with that key exists and
    ''' AnlegenWennNeu is True; in every other case it issues an UPDATE keyed by Nummer. If the row
    ''' is missing and AnlegenWennNeu is False, that UPDATE matches no rows.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before any key is assigned, so a new entity with Nummer -1 is
        ' looked up under key -1.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("dpdpaketnummern", "Nummer", Nummer, Datenbank)
        Dim mySQL As String = String.Empty

        If Not exists And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' Draws the next key from the database's counter for this table. When Datenbank is
                ' Nothing, a fresh Database instance supplies the counter. Assigning through the
                ' property also raises the Nummer change notification.
                Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("dpdpaketnummern")
            End If
            ' Text columns are escaped with MySqlHelper.EscapeString and wrapped in single quotes,
            ' with Nothing written as an empty string, so a Paketnummer of Nothing is stored as
            ' ''. Numeric columns are joined in as their plain digits. TStamp is not in the column
            ' list.
            mySQL = "INSERT INTO dpdpaketnummern(" & _
"Nummer, " & _
"Auftragsnummer, " & _
"Paketnummer, " & _
"URL, " & _
"art, " & _
"BestaetigungsMailJN, " & _
"Preis, " & _
"UPSLinkAuftragsNr1, " & _
"UPSLinkAuftragsNr2, " & _
"UPSLinkAuftragsNr3, " & _
"UPSLinkAuftragsNr4, " & _
"UPSLinkAuftragsNr5, " & _
"UPSLinkAuftragsNr6" & _
") VALUES (" & _
Nummer & ", " & _
Auftragsnummer & ", " & _
"'" & MySqlHelper.EscapeString(If(Paketnummer, String.Empty)) & "', " & _
"'" & MySqlHelper.EscapeString(If(URL, String.Empty)) & "', " & _
"'" & MySqlHelper.EscapeString(If(art, String.Empty)) & "', " & _
BestaetigungsMailJN & ", " & _
"'" & MySqlHelper.EscapeString(If(Preis, String.Empty)) & "', " & _
UPSLinkAuftragsNr1 & ", " & _
UPSLinkAuftragsNr2 & ", " & _
UPSLinkAuftragsNr3 & ", " & _
UPSLinkAuftragsNr4 & ", " & _
UPSLinkAuftragsNr5 & ", " & _
UPSLinkAuftragsNr6 & ");"
        Else
            ' Rewrites every listed column, including Nummer with its own current value, for the
            ' row whose key equals Nummer; text columns get the same escaping and Nothing-to-empty
            ' handling as the INSERT.
            mySQL = "UPDATE dpdpaketnummern SET " & _
                "Nummer = " & CStr(Nummer) & ", " & _
                "Auftragsnummer = " & CStr(Auftragsnummer) & ", " & _
                "Paketnummer = '" & MySqlHelper.EscapeString(If(Paketnummer, String.Empty)) & "', " & _
                "URL = '" & MySqlHelper.EscapeString(If(URL, String.Empty)) & "', " & _
                "art = '" & MySqlHelper.EscapeString(If(art, String.Empty)) & "', " & _
                "BestaetigungsMailJN = " & CStr(BestaetigungsMailJN) & ", " & _
                "Preis = '" & MySqlHelper.EscapeString(If(Preis, String.Empty)) & "', " & _
                "UPSLinkAuftragsNr1 = " & CStr(UPSLinkAuftragsNr1) & ", " & _
                "UPSLinkAuftragsNr2 = " & CStr(UPSLinkAuftragsNr2) & ", " & _
                "UPSLinkAuftragsNr3 = " & CStr(UPSLinkAuftragsNr3) & ", " & _
                "UPSLinkAuftragsNr4 = " & CStr(UPSLinkAuftragsNr4) & ", " & _
                "UPSLinkAuftragsNr5 = " & CStr(UPSLinkAuftragsNr5) & ", " & _
                "UPSLinkAuftragsNr6 = " & CStr(UPSLinkAuftragsNr6) & " " & _
                "WHERE Nummer = " & CStr(Nummer) & ";"
        End If
        ' Runs whichever statement was built and returns the helper's Boolean result unchanged.
        Return altatec.Database.MySql.ExecuteNonQuery(mySQL, Datenbank)
    End Function

    ''' <summary>
    ''' Removes the row whose key equals the current Nummer; an entity that still has -1 targets key
    ''' -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM dpdpaketnummern WHERE Nummer = " & CStr(Nummer), Datenbank)
    End Function

#End Region
End Class
