Imports System.Collections.ObjectModel
Imports altatecClient

''' <summary>
''' Diese Klasse dient als Tabelle (auftragadressen) für das ALTATEC 
''' </summary>
Public Class auftragadressen
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' The value -1 marks a record that has no key yet: the parameterless constructor leaves it at
    ''' -1, and Update then draws a new number from ZählerID before inserting.
    ''' </summary>
    Dim _Nummer As Long = -1 '[null]
    Dim _ALTATECNummer As Long '[null]
    Dim _Gruppe As String '[null]
    Dim _FB As String '[null]
    Dim _Anrede As String '[null]
    Dim _Strasse As String '[null]
    Dim _LandPLZOrt As String '[null]
    Dim _Anrede_Brief As String '[null]
    Dim _Telefon As String '[null]
    Dim _LandKurz As String '[null]
    Dim _LandLang As String '[null]
    Dim _PLZ As String '[null]
    Dim _FB2 As String '[null]
    Dim _FB3 As String '[null]
    ''' <summary>
    ''' TStamp is only ever filled from query results; a new object keeps DateTime's default value
    ''' until a read sets it, and neither the INSERT nor the UPDATE writes it back.
    ''' </summary>
    Dim _TStamp As DateTime '[not null]
    Dim _LEMISNummer As String '[null]
    Dim _Telefax As String '[null]

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and Update will generate a key when it
    ''' inserts this object.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The emisnummer argument is stored as ALTATECNummer. The fields are written directly, not
    ''' through the properties, so no change notification fires while the object is built.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal gruppe As String, ByVal fb As String,
                    ByVal anrede As String, ByVal strasse As String, ByVal landplzort As String,
                    ByVal anrede_brief As String, ByVal telefon As String, ByVal landkurz As String,
                    ByVal landlang As String, ByVal plz As String, ByVal fb2 As String,
                    ByVal fb3 As String, ByVal tstamp As DateTime, ByVal lemisnummer As String,
                    ByVal telefax As String)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Gruppe = gruppe
        _FB = fb
        _Anrede = anrede
        _Strasse = strasse
        _LandPLZOrt = landplzort
        _Anrede_Brief = anrede_brief
        _Telefon = telefon
        _LandKurz = landkurz
        _LandLang = landlang
        _PLZ = plz
        _FB2 = fb2
        _FB3 = fb3
        _TStamp = tstamp
        _LEMISNummer = lemisnummer
        _Telefax = telefax
    End Sub
    '[not null]
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            ' Update assigns a generated key through this setter, so bound listeners are told
            ' about the new Nummer as well.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    '[not null]
    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            ' Field lists passed to Getauftragadressen may name this value as either ALTATECNUMMER
            ' or EMISNUMMER; both select this property.
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property


    Public Property Gruppe As String
        Get
            Return _Gruppe
        End Get
        Set(ByVal value As String)
            _Gruppe = value
            NotifyPropertyChanged("Gruppe")
        End Set
    End Property


    Public Property FB As String
        Get
            Return _FB
        End Get
        Set(ByVal value As String)
            _FB = value
            NotifyPropertyChanged("FB")
        End Set
    End Property


    Public Property Anrede As String
        Get
            Return _Anrede
        End Get
        Set(ByVal value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property


    Public Property Strasse As String
        Get
            Return _Strasse
        End Get
        Set(ByVal value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property


    Public Property LandPLZOrt As String
        Get
            Return _LandPLZOrt
        End Get
        Set(ByVal value As String)
            _LandPLZOrt = value
            NotifyPropertyChanged("LandPLZOrt")
        End Set
    End Property


    Public Property Anrede_Brief As String
        Get
            Return _Anrede_Brief
        End Get
        Set(ByVal value As String)
            _Anrede_Brief = value
            NotifyPropertyChanged("Anrede_Brief")
        End Set
    End Property


    Public Property Telefon As String
        Get
            Return _Telefon
        End Get
        Set(ByVal value As String)
            _Telefon = value
            NotifyPropertyChanged("Telefon")
        End Set
    End Property


    Public Property LandKurz As String
        Get
            Return _LandKurz
        End Get
        Set(ByVal value As String)
            _LandKurz = value
            NotifyPropertyChanged("LandKurz")
        End Set
    End Property


    Public Property LandLang As String
        Get
            Return _LandLang
        End Get
        Set(ByVal value As String)
            _LandLang = value
            NotifyPropertyChanged("LandLang")
        End Set
    End Property


    Public Property PLZ As String
        Get
            Return _PLZ
        End Get
        Set(ByVal value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ")
        End Set
    End Property


    Public Property FB2 As String
        Get
            Return _FB2
        End Get
        Set(ByVal value As String)
            _FB2 = value
            NotifyPropertyChanged("FB2")
        End Set
    End Property


    Public Property FB3 As String
        Get
            Return _FB3
        End Get
        Set(ByVal value As String)
            _FB3 = value
            NotifyPropertyChanged("FB3")
        End Set
    End Property


    '[not null]
    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            ' Changing TStamp here is not persisted, because both the INSERT and the UPDATE leave
            ' the TStamp column out.
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    Public Property LEMISNummer As String
        Get
            Return _LEMISNummer
        End Get
        Set(ByVal value As String)
            _LEMISNummer = value
            NotifyPropertyChanged("LEMISNummer")
        End Set
    End Property


    Public Property Telefax As String
        Get
            Return _Telefax
        End Get
        Set(ByVal value As String)
            _Telefax = value
            NotifyPropertyChanged("Telefax")
        End Set
    End Property


    ''' <summary>
    ''' Reads rows of auftragadressen into a new collection, one object per row. sFelder is either
    ''' "*" or a comma-separated column list, and WhereBediengung is either empty or a condition
    ''' that is placed after WHERE without any change. Rows with no match give an empty collection,
    ''' not Nothing.
    ''' </summary>
    Public Function Getauftragadressen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of auftragadressen)
        Dim collection As New ObservableCollection(Of auftragadressen)
        Init(Nothing)
        Dim sql As String = String.Empty
        ' Normalises the requested names for matching only: "auftragadressen.Nummer, PLZ" becomes
        ' "NUMMER" and " PLZ", and the padding is trimmed in the Select Case below. The SQL text
        ' itself still uses sFelder exactly as given.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("auftragadressen.".ToUpper, ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM auftragadressen;"
            Else
                sql = String.Format("SELECT * FROM auftragadressen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM auftragadressen;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM auftragadressen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This assignment sets the statement that is sent. For example, sFelder "*" with
        ' WhereBediengung "PLZ = '1234'" gives "SELECT * FROM auftragadressen WHERE PLZ = '1234';
        ' ".
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM auftragadressen;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM auftragadressen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container returned by GetContainer after all rows are read,
        ' so the reader must not be used outside this block.
        Using conn = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If conn.Reader.HasRows Then
                Dim emisobj As altatec.Datenbank.Tabellen.auftragadressen
                Do While conn.Reader.Read
                    emisobj = New altatec.Datenbank.Tabellen.auftragadressen()
                    ' With "*", the null checks use fixed positions 0 to 16 while the values are
                    ' read by name. This only works when the table returns its columns in the same
                    ' order as the properties are listed here.
                    If sFelder = "*" Then
                        ' Only non-NULL columns are copied. A NULL Nummer therefore leaves the
                        ' object's default of -1, and NULL strings stay Nothing.
                        If Not conn.Reader.IsDBNull(0) Then emisobj.Nummer = CType(conn.Reader.Item("Nummer"), Long)
                        If Not conn.Reader.IsDBNull(1) Then emisobj.ALTATECNummer = CType(conn.Reader.Item("ALTATECNummer"), Long)
                        If Not conn.Reader.IsDBNull(2) Then emisobj.Gruppe = conn.Reader.Item("Gruppe").ToString
                        If Not conn.Reader.IsDBNull(3) Then emisobj.FB = conn.Reader.Item("FB").ToString
                        If Not conn.Reader.IsDBNull(4) Then emisobj.Anrede = conn.Reader.Item("Anrede").ToString
                        If Not conn.Reader.IsDBNull(5) Then emisobj.Strasse = conn.Reader.Item("Strasse").ToString
                        If Not conn.Reader.IsDBNull(6) Then emisobj.LandPLZOrt = conn.Reader.Item("LandPLZOrt").ToString
                        If Not conn.Reader.IsDBNull(7) Then emisobj.Anrede_Brief = conn.Reader.Item("Anrede_Brief").ToString
                        If Not conn.Reader.IsDBNull(8) Then emisobj.Telefon = conn.Reader.Item("Telefon").ToString
                        If Not conn.Reader.IsDBNull(9) Then emisobj.LandKurz = conn.Reader.Item("LandKurz").ToString
                        If Not conn.Reader.IsDBNull(10) Then emisobj.LandLang = conn.Reader.Item("LandLang").ToString
                        If Not conn.Reader.IsDBNull(11) Then emisobj.PLZ = conn.Reader.Item("PLZ").ToString
                        If Not conn.Reader.IsDBNull(12) Then emisobj.FB2 = conn.Reader.Item("FB2").ToString
                        If Not conn.Reader.IsDBNull(13) Then emisobj.FB3 = conn.Reader.Item("FB3").ToString
                        If Not conn.Reader.IsDBNull(14) Then emisobj.TStamp = conn.Reader.GetDateTime("TStamp")
                        If Not conn.Reader.IsDBNull(15) Then emisobj.LEMISNummer = conn.Reader.Item("LEMISNummer").ToString
                        If Not conn.Reader.IsDBNull(16) Then emisobj.Telefax = conn.Reader.Item("Telefax").ToString

                    Else
                        ' Only the names listed in Felder are copied; properties not requested
                        ' keep their defaults. Any name that matches none of the cases is skipped
                        ' silently.
                        For Each Str As String In Felder
                            Select Case Str.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name in the result, so
                                    ' each listed name must appear as a column of the query result
                                    ' for this lookup to succeed.
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Nummer")) Then emisobj.Nummer = CType(conn.Reader.Item("Nummer"), Long)
                                ' Either spelling fills ALTATECNummer, but the value is always
                                ' read from the result column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("ALTATECNummer")) Then emisobj.ALTATECNummer = CType(conn.Reader.Item("ALTATECNummer"), Long)
                                Case "GRUPPE"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Gruppe")) Then emisobj.Gruppe = conn.Reader.Item("Gruppe").ToString
                                Case "FB"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("FB")) Then emisobj.FB = conn.Reader.Item("FB").ToString
                                Case "ANREDE"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Anrede")) Then emisobj.Anrede = conn.Reader.Item("Anrede").ToString
                                Case "STRASSE"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Strasse")) Then emisobj.Strasse = conn.Reader.Item("Strasse").ToString
                                Case "LANDPLZORT"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("LandPLZOrt")) Then emisobj.LandPLZOrt = conn.Reader.Item("LandPLZOrt").ToString
                                Case "ANREDE_BRIEF"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Anrede_Brief")) Then emisobj.Anrede_Brief = conn.Reader.Item("Anrede_Brief").ToString
                                Case "TELEFON"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Telefon")) Then emisobj.Telefon = conn.Reader.Item("Telefon").ToString
                                Case "LANDKURZ"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("LandKurz")) Then emisobj.LandKurz = conn.Reader.Item("LandKurz").ToString
                                Case "LANDLANG"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("LandLang")) Then emisobj.LandLang = conn.Reader.Item("LandLang").ToString
                                Case "PLZ"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("PLZ")) Then emisobj.PLZ = conn.Reader.Item("PLZ").ToString
                                Case "FB2"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("FB2")) Then emisobj.FB2 = conn.Reader.Item("FB2").ToString
                                Case "FB3"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("FB3")) Then emisobj.FB3 = conn.Reader.Item("FB3").ToString
                                Case "TSTAMP"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("TStamp")) Then emisobj.TStamp = conn.Reader.GetDateTime("TStamp")
                                Case "LEMISNUMMER"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("LEMISNummer")) Then emisobj.LEMISNummer = conn.Reader.Item("LEMISNummer").ToString
                                Case "TELEFAX"
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Telefax")) Then emisobj.Telefax = conn.Reader.Item("Telefax").ToString
                            End Select
                        Next
                    End If
                    ' Every object gets the Datenbank it was read from, so each item in the
                    ' returned collection keeps that reference.
                    emisobj.Database = Datenbank
                    collection.Add(emisobj)
                Loop
            End If
        End Using
        Return collection
    End Function

    ''' <summary>
    ''' Escapes a string before it is placed inside single quotes in the SQL text, using
    ''' MySqlHelper.EscapeString. Nothing is returned unchanged, and concatenating it between the
    ''' quotes produces '', so a Nothing property is written as an empty string and not as NULL.
    ''' </summary>
    Private Shared Function Esc(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Writes this object to the table, keyed on Nummer. It inserts only when no row with this key
    ''' exists and AnlegenWennNeu is True. In every other case it sends an UPDATE for the row with
    ''' this Nummer.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Const tableName As String = "auftragadressen"
        Const keyField As String = "Nummer"
        ' Existence is checked against the current Nummer before any key is generated, so an
        ' object still holding -1 is looked up with -1.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord(tableName, keyField, Nummer, Datenbank)
        Dim sql As String = String.Empty
        ' And here evaluates both operands. If the row is missing and AnlegenWennNeu is False, the
        ' code takes the UPDATE branch, which targets a row that is not there.
        If Not exists And AnlegenWennNeu Then
            ' A key is generated only for an object still marked with -1. If Datenbank is Nothing,
            ' a fresh Database instance is used for the counter. The new key goes through the
            ' Nummer setter before the INSERT text is built, so the statement contains the
            ' generated number.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("auftragadressen")
            ' Numbers are written unquoted and strings are escaped and quoted. TStamp is not in
            ' the column list, so the value held in _TStamp is not sent.
            sql = "INSERT INTO auftragadressen(Nummer, ALTATECNummer, Gruppe, FB, Anrede, Strasse, LandPLZOrt, Anrede_Brief, Telefon, LandKurz, LandLang, PLZ, FB2, FB3, LEMISNummer, Telefax) VALUES (" &
                   Nummer & ", " & ALTATECNummer & ", '" & Esc(Gruppe) & "', '" & Esc(FB) & "', '" & Esc(Anrede) & "', '" & Esc(Strasse) & "', '" & Esc(LandPLZOrt) & "', '" & Esc(Anrede_Brief) & "', '" & Esc(Telefon) & "', '" & Esc(LandKurz) & "', '" & Esc(LandLang) & "', '" & Esc(PLZ) & "', '" & Esc(FB2) & "', '" & Esc(FB3) & "', '" & Esc(LEMISNummer) & "', '" & Esc(Telefax) & "');"
        Else
            'TStamp nicht ändern, sonst würde man die Daten gleich wieder aktualisieren wollen
            sql = "UPDATE auftragadressen SET " & "Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Gruppe = '" & Esc(Gruppe) & "', FB = '" & Esc(FB) & "', Anrede = '" & Esc(Anrede) & "', Strasse = '" & Esc(Strasse) & "', LandPLZOrt = '" & Esc(LandPLZOrt) & "', Anrede_Brief = '" & Esc(Anrede_Brief) & "', Telefon = '" & Esc(Telefon) & "', LandKurz = '" & Esc(LandKurz) & "', LandLang = '" & Esc(LandLang) & "', PLZ = '" & Esc(PLZ) & "', FB2 = '" & Esc(FB2) & "', FB3 = '" & Esc(FB3) & "', LEMISNummer = '" & Esc(LEMISNummer) & "', Telefax = '" & Esc(Telefax) &
                  "' WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean maps the result of ExecuteNonQuery to True when it is nonzero and
        ' False when it is zero.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer only. An object still holding -1 targets the row keyed -1.
        ' The result is converted to Boolean in the same way as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM auftragadressen WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class ' auftragadressen
