''' <summary>
''' Maps rows of the artikelinventurstapel table to observable objects and writes them back through
''' the altatec MySql helpers. Each field sits behind a property that raises a change notification,
''' so bound views follow edits. Getartikelinventurstapel runs a SELECT and builds one instance per
''' row, copying only the requested columns and attaching the given database to each. Update then
''' inserts or updates a row keyed by Nummer, and Delete removes it. A Nummer of -1 marks an object
''' not yet saved, and Update replaces it with a counter value before inserting.
''' </summary>
Public Class artikelinventurstapel
    Inherits MVVM.EntitieBase
#Region "Properties"
    ''' <summary>
    ''' -1 is the unsaved marker that Update checks before it draws a new number; objects created
    ''' with the parameterless constructor keep it until then.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _iArtikelNummer As Long
    Private _dMenge As Double
    Private _AngelegtAm As String
    Private _AngelegtVon As String
    Private _GeaendertAm As String
    Private _GeaendertVon As String
    Private _EingelesenJN As String
    Private _Lagernummer As Long
    Private _TStamp As DateTime


	Public Sub New()

	End Sub

	''' <summary>
	''' Assigns the backing fields directly, so no change notifications are raised while the object
	''' is built.
	''' </summary>
	Public Sub New(ByVal nummer As Long,
		ByVal iartikelnummer As Long,
		ByVal dmenge As Double,
		ByVal angelegtam As String,
		ByVal angelegtvon As String,
		ByVal geaendertam As String,
		ByVal geaendertvon As String,
		ByVal eingelesenjn As String,
		ByVal lagernummer As Long,
		ByVal tstamp As DateTime)
			_Nummer = nummer
			_iArtikelNummer = iartikelnummer
			_dMenge = dmenge
			_AngelegtAm = angelegtam
			_AngelegtVon = angelegtvon
			_GeaendertAm = geaendertam
			_GeaendertVon = geaendertvon
			_EingelesenJN = eingelesenjn
			_Lagernummer = lagernummer
			_TStamp = tstamp
	End Sub

	''' <summary>
	''' Each setter stores the value and then raises NotifyPropertyChanged with the property name.
	''' The reader loop below goes through these setters, so filling an object raises one
	''' notification per copied column.
	''' </summary>
	Public Property Nummer As Long
		Get
			Return Me._Nummer
		End Get
		Set(ByVal value As Long)
			Me._Nummer = value
			Me.NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Public Property iArtikelNummer As Long
		Get
			Return Me._iArtikelNummer
		End Get
		Set(ByVal value As Long)
			Me._iArtikelNummer = value
			Me.NotifyPropertyChanged("iArtikelNummer")
		End Set
	End Property

	Public Property dMenge As Double
		Get
			Return Me._dMenge
		End Get
		Set(ByVal value As Double)
			Me._dMenge = value
			Me.NotifyPropertyChanged("dMenge")
		End Set
	End Property

	Public Property AngelegtAm As String
		Get
			Return Me._AngelegtAm
		End Get
		Set(ByVal value As String)
			Me._AngelegtAm = value
			Me.NotifyPropertyChanged("AngelegtAm")
		End Set
	End Property

	Public Property AngelegtVon As String
		Get
			Return Me._AngelegtVon
		End Get
		Set(ByVal value As String)
			Me._AngelegtVon = value
			Me.NotifyPropertyChanged("AngelegtVon")
		End Set
	End Property

	Public Property GeaendertAm As String
		Get
			Return Me._GeaendertAm
		End Get
		Set(ByVal value As String)
			Me._GeaendertAm = value
			Me.NotifyPropertyChanged("GeaendertAm")
		End Set
	End Property

	Public Property GeaendertVon As String
		Get
			Return Me._GeaendertVon
		End Get
		Set(ByVal value As String)
			Me._GeaendertVon = value
			Me.NotifyPropertyChanged("GeaendertVon")
		End Set
	End Property

	Public Property EingelesenJN As String
		Get
			Return Me._EingelesenJN
		End Get
		Set(ByVal value As String)
			Me._EingelesenJN = value
			Me.NotifyPropertyChanged("EingelesenJN")
		End Set
	End Property

	Public Property Lagernummer As Long
		Get
			Return Me._Lagernummer
		End Get
		Set(ByVal value As Long)
			Me._Lagernummer = value
			Me.NotifyPropertyChanged("Lagernummer")
		End Set
	End Property

	Public Property TStamp As DateTime
		Get
			Return Me._TStamp
		End Get
		Set(ByVal value As DateTime)
			Me._TStamp = value
			Me.NotifyPropertyChanged("TStamp")
		End Set
	End Property
#End Region


    ''' <summary>
    ''' sFelder is either "*" or a comma-separated column list. WhereBediengung is inserted after
    ''' WHERE exactly as given, and an empty string means no filter. The returned collection is
    ''' empty when the query yields no rows.
    ''' </summary>
    Public Function Getartikelinventurstapel(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of artikelinventurstapel)

        Dim Col As New ObjectModel.ObservableCollection(Of artikelinventurstapel)
        Call altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty

        ' Normalizes the field list for the Select Case below. For example,
        ' "artikelinventurstapel.Nummer, dMenge" becomes "NUMMER" and " DMENGE", and the leading
        ' space is removed later by Trim.
        Dim sSplit() As String = Split(sFelder.ToUpper.Replace("ARTIKELINVENTURSTAPEL.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM artikelinventurstapel;"
            Else
                sSQL = String.Format("SELECT * FROM artikelinventurstapel WHERE {0}; ", WhereBediengung)
            End If
        Else


            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM artikelinventurstapel;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM artikelinventurstapel WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement that is sent is built here. sFelder goes into the column list unchanged,
        ' so "*" produces SELECT * and a list keeps any table prefixes, which MySQL accepts.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM artikelinventurstapel;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM artikelinventurstapel WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using con As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If con.Reader.HasRows Then
                Do While con.Reader.Read()
                    Dim temp As New artikelinventurstapel

                    ' With "*", the null checks go by position 0 to 9 while the values are read by
                    ' name. This relies on the table's columns being in the same order as the
                    ' fields above.
                    If sFelder = "*" Then

                        If con.Reader.IsDBNull(0) = False Then temp.Nummer = CType(con.Reader.Item("Nummer"), Long)
                        If con.Reader.IsDBNull(1) = False Then temp.iArtikelNummer = CType(con.Reader.Item("iArtikelNummer"), Long)
                        If con.Reader.IsDBNull(2) = False Then temp.dMenge = CType(con.Reader.Item("dMenge"), Double)
                        If con.Reader.IsDBNull(3) = False Then temp.AngelegtAm = con.Reader.Item("AngelegtAm").ToString
                        If con.Reader.IsDBNull(4) = False Then temp.AngelegtVon = con.Reader.Item("AngelegtVon").ToString
                        If con.Reader.IsDBNull(5) = False Then temp.GeaendertAm = con.Reader.Item("GeaendertAm").ToString
                        If con.Reader.IsDBNull(6) = False Then temp.GeaendertVon = con.Reader.Item("GeaendertVon").ToString
                        If con.Reader.IsDBNull(7) = False Then temp.EingelesenJN = con.Reader.Item("EingelesenJN").ToString
                        If con.Reader.IsDBNull(8) = False Then temp.Lagernummer = CType(con.Reader.Item("Lagernummer"), Long)
                        If con.Reader.IsDBNull(9) = False Then temp.TStamp = CType(con.Reader.GetDateTime("TStamp"), DateTime)
                    Else
                        ' Only listed columns are copied. Names that match no Case are ignored,
                        ' and unlisted properties keep their defaults, such as Nummer = -1 and
                        ' TStamp = DateTime.MinValue. GetOrdinal makes each null check follow the
                        ' column's position in this particular result set.
                        For Each sSpalte As String In sSplit
                            Select Case sSpalte.Trim
                                Case "NUMMER"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("Nummer")) = False Then temp.Nummer = CType(con.Reader.Item("Nummer"), Long)
                                Case "IARTIKELNUMMER"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("iArtikelNummer")) = False Then temp.iArtikelNummer = CType(con.Reader.Item("iArtikelNummer"), Long)
                                Case "DMENGE"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("dMenge")) = False Then temp.dMenge = CType(con.Reader.Item("dMenge"), Double)
                                Case "ANGELEGTAM"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("AngelegtAm")) = False Then temp.AngelegtAm = con.Reader.Item("AngelegtAm").ToString
                                Case "ANGELEGTVON"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("AngelegtVon")) = False Then temp.AngelegtVon = con.Reader.Item("AngelegtVon").ToString
                                Case "GEAENDERTAM"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("GeaendertAm")) = False Then temp.GeaendertAm = con.Reader.Item("GeaendertAm").ToString
                                Case "GEAENDERTVON"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("GeaendertVon")) = False Then temp.GeaendertVon = con.Reader.Item("GeaendertVon").ToString
                                Case "EINGELESENJN"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("EingelesenJN")) = False Then temp.EingelesenJN = con.Reader.Item("EingelesenJN").ToString
                                Case "LAGERNUMMER"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("Lagernummer")) = False Then temp.Lagernummer = CType(con.Reader.Item("Lagernummer"), Long)
                                Case "TSTAMP"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("TStamp")) = False Then temp.TStamp = CType(con.Reader.GetDateTime("TStamp"), DateTime)
                            End Select
                        Next
                    End If
                    ' Each returned object carries the database it was loaded from.
                    temp.Database = Datenbank
                    Col.Add(temp)
                Loop
            End If
        End Using

        Return (Col)
    End Function

    ''' <summary>
    ''' Inserts when no row with this Nummer exists and AnlegenWennNeu is True. In every other case
    ''' it issues an UPDATE keyed by Nummer, which changes nothing if the row is absent.
    ''' Convert.ToBoolean turns a numeric helper result into True when it is nonzero, so a count of
    ''' 0 gives False.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim blnExist As Boolean = altatec.Database.MySql.existsRecord("artikelinventurstapel", "Nummer", Me.Nummer, Datenbank)
        Dim Result As Boolean
        Dim sSQL As String = String.Empty
        If blnExist = False And AnlegenWennNeu = True Then
            ' When Datenbank is Nothing, a new Database instance supplies the counter. The number
            ' is written to Nummer, so the object keeps it after the insert.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelinventurstapel")
                        ' dMenge is formatted with the invariant culture so the decimal separator
                        ' is always a point; for example, 2,5 under a German culture is written as
                        ' 2.5. String values go through SqlText before they are quoted.
                        sSQL = "INSERT INTO artikelinventurstapel(Nummer, iArtikelNummer, dMenge, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon, EingelesenJN, Lagernummer) VALUES (" &
                                 Me.Nummer &
                                 ", " & Me.iArtikelNummer &
                                 ", " & Me.dMenge.ToString(Globalization.CultureInfo.InvariantCulture) &
                                 ", '" & SqlText(Me.AngelegtAm) &
                                 "', '" & SqlText(Me.AngelegtVon) &
                                 "', '" & SqlText(Me.GeaendertAm) &
                                 "', '" & SqlText(Me.GeaendertVon) &
                                 "', '" & SqlText(Me.EingelesenJN) &
                                 "', " & Me.Lagernummer & ");"

		Else
			' Nummer is also set in the SET list, to the same value that the WHERE clause matches.
			sSQL = "UPDATE artikelinventurstapel SET " &
				"Nummer = " & Me.Nummer &
				", iArtikelNummer = " & Me.iArtikelNummer &
				", dMenge = " & Me.dMenge.ToString(Globalization.CultureInfo.InvariantCulture) &
				", AngelegtAm = '" & SqlText(Me.AngelegtAm) &
				"', AngelegtVon = '" & SqlText(Me.AngelegtVon) &
				"', GeaendertAm = '" & SqlText(Me.GeaendertAm) &
				"', GeaendertVon = '" & SqlText(Me.GeaendertVon) &
				"', EingelesenJN = '" & SqlText(Me.EingelesenJN) &
				"', Lagernummer = " & Me.Lagernummer &
				" WHERE Nummer = " & Me.Nummer & ";"
        End If
        Result = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
        Return Result
    End Function
    ''' <summary>
    ''' Removes the row whose Nummer equals this object's; for an unsaved object that means Nummer =
    ''' -1. The helper result is converted to Boolean in the same way as in Update.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Dim Result As Boolean
        Result = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelinventurstapel WHERE Nummer = " & Me.Nummer, Datenbank))
        Return Result
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so missing text is stored as '' rather than NULL. Other
    ''' values have their quotes and backslashes escaped by MySqlHelper.EscapeString; for example,
    ''' it's becomes it\'s.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
