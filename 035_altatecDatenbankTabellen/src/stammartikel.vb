''' <summary>
''' Holds one row of the stammartikel table, ten columns keyed by Nummer, and moves it to and from
''' MySQL. Every setter stores the new value and then calls NotifyPropertyChanged with the property
''' name. Getstammartikel composes a SELECT from a column list and a raw WHERE string, walks the
''' reader, fills a new stammartikel per row and binds each to the queried Database. Update and
''' Delete address the row by Nummer. Update asks existsRecord whether the row exists, and for a new
''' row whose Nummer is still -1 it draws the key from ZählerID before inserting.
''' </summary>
Public Class stammartikel
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' The default of -1 means no key yet; Update treats it as the signal to fetch one from
    ''' ZählerID.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _StammArtikelNummer As Long
    Private _TeilArtikelNummer As Long
    Private _UnterartikelMenge As Double
    Private _POS As String
    Private _Bemerkung As String
    Private _ArtbezTEMP As String
    ''' <summary>
    ''' EK is kept as text and written quoted, while dblEK is a separate Double column written
    ''' through SqlZahl.
    ''' </summary>
    Private _EK As String
    Private _dblEK As Double
    Private _TStamp As DateTime

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the fields directly, so no change notifications are raised while constructing.
    ''' </summary>
    Public Sub New(nummer As Long, stammartikelnummer As Long, teilartikelnummer As Long, unterartikelmenge As Double, pos As String, bemerkung As String, artbeztemp As String, ek As String, dblek As Double, tstamp As DateTime)
        _Nummer = nummer
        _StammArtikelNummer = stammartikelnummer
        _TeilArtikelNummer = teilartikelnummer
        _UnterartikelMenge = unterartikelmenge
        _POS = pos
        _Bemerkung = bemerkung
        _ArtbezTEMP = artbeztemp
        _EK = ek
        _dblEK = dblek
        _TStamp = tstamp
    End Sub

    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property StammArtikelNummer() As Long
        Get
            Return _StammArtikelNummer
        End Get
        Set(value As Long)
            _StammArtikelNummer = value
            Me.NotifyPropertyChanged("StammArtikelNummer")
        End Set
    End Property

    Property TeilArtikelNummer() As Long
        Get
            Return _TeilArtikelNummer
        End Get
        Set(value As Long)
            _TeilArtikelNummer = value
            Me.NotifyPropertyChanged("TeilArtikelNummer")
        End Set
    End Property

    Property UnterartikelMenge() As Double
        Get
            Return _UnterartikelMenge
        End Get
        Set(value As Double)
            _UnterartikelMenge = value
            Me.NotifyPropertyChanged("UnterartikelMenge")
        End Set
    End Property

    Property POS() As String
        Get
            Return _POS
        End Get
        Set(value As String)
            _POS = value
            Me.NotifyPropertyChanged("POS")
        End Set
    End Property

    Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(value As String)
            _Bemerkung = value
            Me.NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Property ArtbezTEMP() As String
        Get
            Return _ArtbezTEMP
        End Get
        Set(value As String)
            _ArtbezTEMP = value
            Me.NotifyPropertyChanged("ArtbezTEMP")
        End Set
    End Property

    Property EK() As String
        Get
            Return _EK
        End Get
        Set(value As String)
            _EK = value
            Me.NotifyPropertyChanged("EK")
        End Set
    End Property

    Property dblEK() As Double
        Get
            Return _dblEK
        End Get
        Set(value As Double)
            _dblEK = value
            Me.NotifyPropertyChanged("dblEK")
        End Set
    End Property

    Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' sFelder is "*" or a comma list of column names, optionally prefixed with "stammartikel.".
    ''' WhereBediengung is inserted verbatim after WHERE and left out when empty. The result is an
    ''' empty collection when the query returns no rows.
    ''' </summary>
    Public Function Getstammartikel(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.stammartikel)
        Dim ret As New System.Collections.ObjectModel.ObservableCollection(Of stammartikel)

        altatec.altatecClient.Init(Nothing)

        Dim myBefehl As String = String.Empty 'Das SQL Statement

        ' Uppercasing first lets Replace match the prefix in any casing; for example
        ' "StammArtikel.EK, dblEK" gives "EK" and " DBLEK", which Trim turns into Case labels.
        Dim listOfFields() = Split(sFelder.ToUpper.Replace("STAMMARTIKEL.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                myBefehl = "SELECT * FROM stammartikel;"
            Else
                myBefehl = String.Format("SELECT * FROM stammartikel WHERE {0}; ", WhereBediengung)
            End If
        ElseIf WhereBediengung = String.Empty Then
            myBefehl = String.Format("SELECT {0} FROM stammartikel;", sFelder)
        Else
            myBefehl = String.Format("SELECT {0} FROM stammartikel WHERE {1}; ", sFelder, WhereBediengung)
        End If

        If WhereBediengung = String.Empty Then
            myBefehl = String.Format("SELECT {0} FROM stammartikel;", sFelder)
        Else
            myBefehl = String.Format("SELECT {0} FROM stammartikel WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' GetContainer supplies the reader for myBefehl, and disposal at End Using happens even if
        ' a read throws.
        Using con = altatec.Database.MySql.GetContainer(myBefehl, Datenbank)
            If con.Reader.HasRows Then
                While con.Reader.Read = True
                    Dim tmp As New stammartikel


                    ' The "*" path checks nulls by ordinals 0 to 9, so it depends on the table's
                    ' column order matching the order of these lines; the values are fetched by
                    ' name.
                    If sFelder = "*" Then

                        If Not con.Reader.IsDBNull(0) Then tmp.Nummer = CType(con.Reader.Item("Nummer"), Long)
                        If Not con.Reader.IsDBNull(1) Then tmp.StammArtikelNummer = CType(con.Reader.Item("StammArtikelNummer"), Long)
                        If Not con.Reader.IsDBNull(2) Then tmp.TeilArtikelNummer = CType(con.Reader.Item("TeilArtikelNummer"), Long)
                        If Not con.Reader.IsDBNull(3) Then tmp.UnterartikelMenge = CType(con.Reader.Item("UnterartikelMenge"), Double)
                        If Not con.Reader.IsDBNull(4) Then tmp.POS = con.Reader.Item("POS").ToString
                        If Not con.Reader.IsDBNull(5) Then tmp.Bemerkung = con.Reader.Item("Bemerkung").ToString
                        If Not con.Reader.IsDBNull(6) Then tmp.ArtbezTEMP = con.Reader.Item("ArtbezTEMP").ToString
                        ' EK is read with ToString, so the column arrives as text whatever its
                        ' type.
                        If Not con.Reader.IsDBNull(7) Then tmp.EK = con.Reader.Item("EK").ToString
                        If Not con.Reader.IsDBNull(8) Then tmp.dblEK = CType(con.Reader.Item("dblEK"), Double)
                        ' GetDateTime is given the column name here, not an ordinal.
                        If Not con.Reader.IsDBNull(9) Then tmp.TStamp = con.Reader.GetDateTime("TStamp")
                    Else
                        ' Only listed names are mapped, and unknown ones fall through the Select
                        ' Case. Unlisted properties keep defaults such as Nummer -1 and Nothing
                        ' strings. Each listed name must be a result column for GetOrdinal to find
                        ' it.
                        For Each feld As String In listOfFields
                            Select Case feld.Trim
                                Case "NUMMER"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = CType(con.Reader.Item("Nummer"), Long)
                                Case "STAMMARTIKELNUMMER"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("StammArtikelNummer")) Then tmp.StammArtikelNummer = CType(con.Reader.Item("StammArtikelNummer"), Long)
                                Case "TEILARTIKELNUMMER"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("TeilArtikelNummer")) Then tmp.TeilArtikelNummer = CType(con.Reader.Item("TeilArtikelNummer"), Long)
                                Case "UNTERARTIKELMENGE"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("UnterartikelMenge")) Then tmp.UnterartikelMenge = CType(con.Reader.Item("UnterartikelMenge"), Double)
                                Case "POS"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("POS")) Then tmp.POS = con.Reader.Item("POS").ToString
                                Case "BEMERKUNG"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Bemerkung")) Then tmp.Bemerkung = con.Reader.Item("Bemerkung").ToString
                                Case "ARTBEZTEMP"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("ArtbezTEMP")) Then tmp.ArtbezTEMP = con.Reader.Item("ArtbezTEMP").ToString
                                Case "EK"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("EK")) Then tmp.EK = con.Reader.Item("EK").ToString
                                Case "DBLEK"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("dblEK")) Then tmp.dblEK = CType(con.Reader.Item("dblEK"), Double)
                                Case "TSTAMP"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = con.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If

                    ' The object keeps the Datenbank it was loaded from.
                    tmp.Database = Datenbank
                    ret.Add(tmp)
                End While
            End If
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Returns ExecuteNonQuery's result. INSERT needs both that no row with this Nummer exists and
    ''' that AnlegenWennNeu is True. Every other case sends UPDATE, which matches nothing for a
    ''' missing row.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("stammartikel", "Nummer", Me.Nummer, Datenbank)
        Dim myStatement As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                ' With Datenbank Nothing, a fresh Database instance provides the counter.
                Me.Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("stammartikel")
            End If
            ' Long columns are concatenated as digits, Doubles pass through SqlZahl, and text
            ' columns are escaped by SqlText inside single quotes. A Nothing text concatenates as
            ' ''. TStamp is not included.
            myStatement = "INSERT INTO stammartikel(Nummer, StammArtikelNummer, TeilArtikelNummer, UnterartikelMenge, POS, Bemerkung, ArtbezTEMP, EK, dblEK) " &
            "VALUES (" & Me.Nummer & ", " & Me.StammArtikelNummer & ", " & Me.TeilArtikelNummer & ", " & SqlZahl(Me.UnterartikelMenge) & ", '" & SqlText(Me.POS) & "', '" & SqlText(Me.Bemerkung) & "', '" & SqlText(Me.ArtbezTEMP) & "', '" & SqlText(Me.EK) & "', " & SqlZahl(Me.dblEK) & ");"
        Else
            ' SET rewrites all nine written columns, including Nummer with its current value, and
            ' WHERE selects by that same Nummer, so the key is unchanged.
            myStatement = "UPDATE stammartikel " &
            "SET Nummer = " & Me.Nummer & ", StammArtikelNummer = " & Me.StammArtikelNummer & ", TeilArtikelNummer = " & Me.TeilArtikelNummer & ", " &
            "UnterartikelMenge = " & SqlZahl(Me.UnterartikelMenge) & ", POS = '" & SqlText(Me.POS) & "', Bemerkung = '" & SqlText(Me.Bemerkung) & "', ArtbezTEMP = '" & SqlText(Me.ArtbezTEMP) & "', " &
            "EK = '" & SqlText(Me.EK) & "', dblEK = " & SqlZahl(Me.dblEK) & " " &
            "WHERE " &
            "Nummer = " & Me.Nummer & ";"
        End If
        Return altatec.Database.MySql.ExecuteNonQuery(myStatement, Datenbank)
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Deletes by Nummer only; the in-memory object is left as it was.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM stammartikel WHERE Nummer = " & Me.Nummer, Datenbank), Boolean)
    End Function

    ''' <summary>
    ''' Nothing comes back as Nothing. Other text is escaped with MySqlHelper.EscapeString so
    ''' embedded quotes stay inside the literal.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
End Class
