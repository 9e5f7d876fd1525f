Imports altatec.Database

''' <summary>
''' Holds one row of the egeko_kopf table as bindable properties. Getegeko_kopf fills new instances
''' from a query, Update writes an instance back keyed by Nummer, and Delete removes the row with
''' that Nummer.
''' </summary>
Public Class egeko_kopf
    Inherits altatec.MVVM.EntitieBase
	''' <summary>
	''' Starts at -1. An entity made with the parameterless constructor and never given a Nummer
	''' carries -1 into Update and Delete, where it becomes the inserted Nummer or the key in WHERE
	''' Nummer = -1.
	''' </summary>
	Private _Nummer As Long = -1
	Private _ALTATECAngebotNummer As Long
	Private _EgekoSanNummer As Long
	Private _Leistungsbeschreibung As String
	Private _Status As Long
	Private _FormularPfad As String
	Private _AntwortschreibenPfad As String
	Private _Kostentraeger As String
	Private _Versichertennummer As String
	Private _Versichertenstatus As String
	''' <summary>
	''' Getegeko_kopf fills this field when reading, but Update never writes it: neither the INSERT
	''' column list nor the UPDATE SET list names TStamp.
	''' </summary>
	Private _TStamp As Date
	Private _Legs As String
	Private _ALTATECNummer As Long
	Private _ASPNummer As Long
	''' <summary>
	''' Date fields not set by the constructor or a query keep Date's default of 1 January 0001, and
	''' Update still passes that value through SqlDatum into the statement.
	''' </summary>
	Private _Verordnungsdatum As Date
	''' <summary>
	''' Read with CInt and written back through CStr without quotes, so the column receives the
	''' plain number held here.
	''' </summary>
	Private _Zuzahlungsbefreit As Integer
	Private _MedicoNumber As String
	Private _MedicoFaciltyNumber As String
	Private _Kopftext As String
	Private _ZuzahlungsbefreitVon As Date
	Private _ZuzahlungsbefreitBis As Date

    ''' <summary>
    ''' Leaves every field at its default, with Nummer at -1. Getegeko_kopf creates each row's
    ''' entity this way before copying column values in through the properties.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument straight into its field without going through the properties, so no
    ''' change notification is raised. The argument order follows the field order: emisangebotnummer
    ''' lands in _ALTATECAngebotNummer and emisnummer in _ALTATECNummer.
    ''' </summary>
    Public Sub New(nummer As Long, emisangebotnummer As Long, egekosannummer As Long, leistungsbeschreibung As String, status As Long, formularpfad As String, antwortschreibenpfad As String, kostentraeger As String, versichertennummer As String, versichertenstatus As String, tstamp As Date, legs As String, emisnummer As Long, aspnummer As Long, verordnungsdatum As Date, zuzahlungsbefreit As Integer, mediconumber As String, medicofaciltynumber As String, kopftext As String, zuzahlungsbefreitvon As Date, zuzahlungsbefreitbis As Date)
        _Nummer = nummer
        _ALTATECAngebotNummer = emisangebotnummer
        _EgekoSanNummer = egekosannummer
        _Leistungsbeschreibung = leistungsbeschreibung
        _Status = status
        _FormularPfad = formularpfad
        _AntwortschreibenPfad = antwortschreibenpfad
        _Kostentraeger = kostentraeger
        _Versichertennummer = versichertennummer
        _Versichertenstatus = versichertenstatus
        _TStamp = tstamp
        _Legs = legs
        _ALTATECNummer = emisnummer
        _ASPNummer = aspnummer
        _Verordnungsdatum = verordnungsdatum
        _Zuzahlungsbefreit = zuzahlungsbefreit
        _MedicoNumber = mediconumber
        _MedicoFaciltyNumber = medicofaciltynumber
        _Kopftext = kopftext
        _ZuzahlungsbefreitVon = zuzahlungsbefreitvon
        _ZuzahlungsbefreitBis = zuzahlungsbefreitbis
    End Sub

	''' <summary>
	''' Every property below follows this pattern. The setter stores the value and then calls
	''' NotifyPropertyChanged with the property's name as a string literal, even when the new value
	''' equals the old one, so renaming a property means changing the literal too.
	''' </summary>
	Public Property Nummer As Long
		Get
			Return _Nummer
		End Get
		Set
			_Nummer = Value
            NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Public Property ALTATECAngebotNummer As Long
		Get
			Return _ALTATECAngebotNummer
		End Get
		Set
			_ALTATECAngebotNummer = Value
            NotifyPropertyChanged("ALTATECAngebotNummer")
		End Set
	End Property

	Public Property EgekoSanNummer As Long
		Get
			Return _EgekoSanNummer
		End Get
		Set
			_EgekoSanNummer = Value
            NotifyPropertyChanged("EgekoSanNummer")
		End Set
	End Property

	Public Property Leistungsbeschreibung As String
		Get
			Return _Leistungsbeschreibung
		End Get
		Set
			_Leistungsbeschreibung = Value
            NotifyPropertyChanged("Leistungsbeschreibung")
		End Set
	End Property

	Public Property Status As Long
		Get
			Return _Status
		End Get
		Set
			_Status = Value
            NotifyPropertyChanged("Status")
		End Set
	End Property

	Public Property FormularPfad As String
		Get
			Return _FormularPfad
		End Get
		Set
			_FormularPfad = Value
            NotifyPropertyChanged("FormularPfad")
		End Set
	End Property

	Public Property AntwortschreibenPfad As String
		Get
			Return _AntwortschreibenPfad
		End Get
		Set
			_AntwortschreibenPfad = Value
            NotifyPropertyChanged("AntwortschreibenPfad")
		End Set
	End Property

	Public Property Kostentraeger As String
		Get
			Return _Kostentraeger
		End Get
		Set
			_Kostentraeger = Value
            NotifyPropertyChanged("Kostentraeger")
		End Set
	End Property

	Public Property Versichertennummer As String
		Get
			Return _Versichertennummer
		End Get
		Set
			_Versichertennummer = Value
            NotifyPropertyChanged("Versichertennummer")
		End Set
	End Property

	Public Property Versichertenstatus As String
		Get
			Return _Versichertenstatus
		End Get
		Set
			_Versichertenstatus = Value
            NotifyPropertyChanged("Versichertenstatus")
		End Set
	End Property

	Public Property TStamp As Date
		Get
			Return _TStamp
		End Get
		Set
			_TStamp = Value
            NotifyPropertyChanged("TStamp")
		End Set
	End Property

	Public Property Legs As String
		Get
			Return _Legs
		End Get
		Set
			_Legs = Value
            NotifyPropertyChanged("Legs")
		End Set
	End Property

	Public Property ALTATECNummer As Long
		Get
			Return _ALTATECNummer
		End Get
		Set
			_ALTATECNummer = Value
            NotifyPropertyChanged("ALTATECNummer")
		End Set
	End Property

	Public Property ASPNummer As Long
		Get
			Return _ASPNummer
		End Get
		Set
			_ASPNummer = Value
            NotifyPropertyChanged("ASPNummer")
		End Set
	End Property

	Public Property Verordnungsdatum As Date
		Get
			Return _Verordnungsdatum
		End Get
		Set
			_Verordnungsdatum = Value
            NotifyPropertyChanged("Verordnungsdatum")
		End Set
	End Property

	Public Property Zuzahlungsbefreit As Integer
		Get
			Return _Zuzahlungsbefreit
		End Get
		Set
			_Zuzahlungsbefreit = Value
            NotifyPropertyChanged("Zuzahlungsbefreit")
		End Set
	End Property

	Public Property MedicoNumber As String
		Get
			Return _MedicoNumber
		End Get
		Set
			_MedicoNumber = Value
            NotifyPropertyChanged("MedicoNumber")
		End Set
	End Property

	''' <summary>
	''' The spelling MedicoFaciltyNumber is used the same way in the reader mapping, the INSERT
	''' column list and the UPDATE SET list, so changing it in one place needs the others changed as
	''' well.
	''' </summary>
	Public Property MedicoFaciltyNumber As String
		Get
			Return _MedicoFaciltyNumber
		End Get
		Set
			_MedicoFaciltyNumber = Value
            NotifyPropertyChanged("MedicoFaciltyNumber")
		End Set
	End Property

	Public Property Kopftext As String
		Get
			Return _Kopftext
		End Get
		Set
			_Kopftext = Value
            NotifyPropertyChanged("Kopftext")
		End Set
	End Property

	Public Property ZuzahlungsbefreitVon As Date
		Get
			Return _ZuzahlungsbefreitVon
		End Get
		Set
			_ZuzahlungsbefreitVon = Value
            NotifyPropertyChanged("ZuzahlungsbefreitVon")
		End Set
	End Property

	Public Property ZuzahlungsbefreitBis As Date
		Get
			Return _ZuzahlungsbefreitBis
		End Get
		Set
			_ZuzahlungsbefreitBis = Value
            NotifyPropertyChanged("ZuzahlungsbefreitBis")
		End Set
	End Property

	''' <summary>
	''' Runs one SELECT on egeko_kopf and returns a new entity per row. sFelder is either exactly
	''' "*" or a comma-separated column list, and WhereBediengung is placed verbatim after WHERE.
	''' The instance this is called on is neither read nor changed.
	''' </summary>
	Public Function Getegeko_kopf(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of egeko_kopf)
		' An empty collection, not Nothing, is returned when the query yields no rows.
		Dim zList As New ObjectModel.ObservableCollection(Of egeko_kopf)
		altatecClient.Init(Nothing)
		Dim SQL As String = String.Empty
		' Normalises the list only for matching the Select Case below: "egeko_kopf.Nummer, Status"
		' becomes "NUMMER" and " STATUS", and Trim later removes the leading space. sFelder must
		' not be Nothing, because ToUpper is called on it.
		Dim Felder() As String = Split(sFelder.ToUpper.Replace("EGEKO_KOPF.", ""), ",")
		' Only the exact string "*" selects the ordinal-based mapping below. " *" would take the
		' field-list path, match no Case after trimming, and yield entities holding only default
		' values.
		If sFelder = "*" Then
			' In Visual Basic a Nothing string compares equal to String.Empty, so passing Nothing
			' for WhereBediengung also leaves out the WHERE clause.
			If WhereBediengung = String.Empty Then
				SQL = "SELECT * FROM egeko_kopf;"
			Else
				SQL = String.Format("SELECT * FROM egeko_kopf WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				SQL = String.Format("SELECT {0} FROM egeko_kopf;", sFelder)
			Else
				SQL = String.Format("SELECT {0} FROM egeko_kopf WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		' The statement passed to GetContainer uses sFelder exactly as given, not the uppercased
		' Felder array. A qualified name such as egeko_kopf.Nummer therefore stays qualified in
		' the SQL, and WhereBediengung is inserted unchanged after WHERE.
		If WhereBediengung = String.Empty Then
			SQL = String.Format("SELECT {0} FROM egeko_kopf;", sFelder)
		Else
			SQL = String.Format("SELECT {0} FROM egeko_kopf WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' Using disposes the container when the read loop ends or an exception leaves the block.
		Using Container = altatec.Database.MySql.GetContainer(SQL, Datenbank)
			If Container.Reader.HasRows Then
				While Container.Reader.Read
					Dim zTmp As New egeko_kopf
					If sFelder = "*" Then
						' In the "*" case the NULL test uses ordinals 0 to 20 while each value is
						' read by name. This relies on the table's column order matching the order
						' listed here. A NULL column leaves its property at the default, so Nummer
						' stays -1 if its column is NULL.
						If Container.Reader.IsDBNull(0) = False Then
							zTmp.Nummer = CLng(Container.Reader("Nummer"))
						End If
						If Container.Reader.IsDBNull(1) = False Then
							zTmp.ALTATECAngebotNummer = CLng(Container.Reader("ALTATECAngebotNummer"))
						End If
						If Container.Reader.IsDBNull(2) = False Then
							zTmp.EgekoSanNummer = CLng(Container.Reader("EgekoSanNummer"))
						End If
						If Container.Reader.IsDBNull(3) = False Then
							zTmp.Leistungsbeschreibung = Container.Reader("Leistungsbeschreibung").ToString
						End If
						If Container.Reader.IsDBNull(4) = False Then
							zTmp.Status = CLng(Container.Reader("Status"))
						End If
						If Container.Reader.IsDBNull(5) = False Then
							zTmp.FormularPfad = Container.Reader("FormularPfad").ToString
						End If
						If Container.Reader.IsDBNull(6) = False Then
							zTmp.AntwortschreibenPfad = Container.Reader("AntwortschreibenPfad").ToString
						End If
						If Container.Reader.IsDBNull(7) = False Then
							zTmp.Kostentraeger = Container.Reader("Kostentraeger").ToString
						End If
						If Container.Reader.IsDBNull(8) = False Then
							zTmp.Versichertennummer = Container.Reader("Versichertennummer").ToString
						End If
						If Container.Reader.IsDBNull(9) = False Then
							zTmp.Versichertenstatus = Container.Reader("Versichertenstatus").ToString
						End If
						If Container.Reader.IsDBNull(10) = False Then
							zTmp.TStamp = Container.Reader.GetDateTime("TStamp")
						End If
						If Container.Reader.IsDBNull(11) = False Then
							zTmp.Legs = Container.Reader("Legs").ToString
						End If
						If Container.Reader.IsDBNull(12) = False Then
							zTmp.ALTATECNummer = CLng(Container.Reader("ALTATECNummer"))
						End If
						If Container.Reader.IsDBNull(13) = False Then
							zTmp.ASPNummer = CLng(Container.Reader("ASPNummer"))
						End If
						If Container.Reader.IsDBNull(14) = False Then
							zTmp.Verordnungsdatum = Container.Reader.GetDateTime("Verordnungsdatum")
						End If
						If Container.Reader.IsDBNull(15) = False Then
							zTmp.Zuzahlungsbefreit = CInt(Container.Reader("Zuzahlungsbefreit"))
						End If
						If Container.Reader.IsDBNull(16) = False Then
							zTmp.MedicoNumber = Container.Reader("MedicoNumber").ToString
						End If
						If Container.Reader.IsDBNull(17) = False Then
							zTmp.MedicoFaciltyNumber = Container.Reader("MedicoFaciltyNumber").ToString
						End If
						If Container.Reader.IsDBNull(18) = False Then
							zTmp.Kopftext = Container.Reader("Kopftext").ToString
						End If
						If Container.Reader.IsDBNull(19) = False Then
							zTmp.ZuzahlungsbefreitVon = Container.Reader.GetDateTime("ZuzahlungsbefreitVon")
						End If
						If Container.Reader.IsDBNull(20) = False Then
							zTmp.ZuzahlungsbefreitBis = Container.Reader.GetDateTime("ZuzahlungsbefreitBis")
						End If

					Else
						' Each requested name is handled once per row. Names that match no Case
						' are skipped, and a name listed twice just assigns the same value again.
						For Each sFeld In Felder
							Select Case sFeld.Trim
								Case "NUMMER"
									' GetOrdinal finds the column by name, so in this branch the
									' order of columns in the SELECT list does not matter, only
									' their names.
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) = False Then
										zTmp.Nummer = CLng(Container.Reader("Nummer"))
									End If
								' Both spellings map to the same property, but the value is still
								' looked up under the column name ALTATECAngebotNummer. The result
								' set must contain a column with that name, or GetOrdinal fails.
								Case "EMISANGEBOTNUMMER", "ALTATECANGEBOTNUMMER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECAngebotNummer")) = False Then
										zTmp.ALTATECAngebotNummer = CLng(Container.Reader("ALTATECAngebotNummer"))
									End If
								Case "EGEKOSANNUMMER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EgekoSanNummer")) = False Then
										zTmp.EgekoSanNummer = CLng(Container.Reader("EgekoSanNummer"))
									End If
								Case "LEISTUNGSBESCHREIBUNG"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Leistungsbeschreibung")) = False Then
										zTmp.Leistungsbeschreibung = Container.Reader("Leistungsbeschreibung").ToString
									End If
								Case "STATUS"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Status")) = False Then
										zTmp.Status = CLng(Container.Reader("Status"))
									End If
								Case "FORMULARPFAD"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FormularPfad")) = False Then
										zTmp.FormularPfad = Container.Reader("FormularPfad").ToString
									End If
								Case "ANTWORTSCHREIBENPFAD"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AntwortschreibenPfad")) = False Then
										zTmp.AntwortschreibenPfad = Container.Reader("AntwortschreibenPfad").ToString
									End If
								Case "KOSTENTRAEGER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kostentraeger")) = False Then
										zTmp.Kostentraeger = Container.Reader("Kostentraeger").ToString
									End If
								Case "VERSICHERTENNUMMER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Versichertennummer")) = False Then
										zTmp.Versichertennummer = Container.Reader("Versichertennummer").ToString
									End If
								Case "VERSICHERTENSTATUS"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Versichertenstatus")) = False Then
										zTmp.Versichertenstatus = Container.Reader("Versichertenstatus").ToString
									End If
								Case "TSTAMP"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) = False Then
										zTmp.TStamp = Container.Reader.GetDateTime("TStamp")
									End If
								Case "LEGS"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Legs")) = False Then
										zTmp.Legs = Container.Reader("Legs").ToString
									End If
								' As with the offer number, EMISNUMMER and ALTATECNUMMER both read
								' the result column named ALTATECNummer.
								Case "EMISNUMMER", "ALTATECNUMMER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) = False Then
										zTmp.ALTATECNummer = CLng(Container.Reader("ALTATECNummer"))
									End If
								Case "ASPNUMMER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ASPNummer")) = False Then
										zTmp.ASPNummer = CLng(Container.Reader("ASPNummer"))
									End If
								Case "VERORDNUNGSDATUM"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Verordnungsdatum")) = False Then
										zTmp.Verordnungsdatum = Container.Reader.GetDateTime("Verordnungsdatum")
									End If
								Case "ZUZAHLUNGSBEFREIT"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zuzahlungsbefreit")) = False Then
										zTmp.Zuzahlungsbefreit = CInt(Container.Reader("Zuzahlungsbefreit"))
									End If
								Case "MEDICONUMBER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MedicoNumber")) = False Then
										zTmp.MedicoNumber = Container.Reader("MedicoNumber").ToString
									End If
								Case "MEDICOFACILTYNUMBER"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MedicoFaciltyNumber")) = False Then
										zTmp.MedicoFaciltyNumber = Container.Reader("MedicoFaciltyNumber").ToString
									End If
								Case "KOPFTEXT"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kopftext")) = False Then
										zTmp.Kopftext = Container.Reader("Kopftext").ToString
									End If
								Case "ZUZAHLUNGSBEFREITVON"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZuzahlungsbefreitVon")) = False Then
										zTmp.ZuzahlungsbefreitVon = Container.Reader.GetDateTime("ZuzahlungsbefreitVon")
									End If
								Case "ZUZAHLUNGSBEFREITBIS"
									If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZuzahlungsbefreitBis")) = False Then
										zTmp.ZuzahlungsbefreitBis = Container.Reader.GetDateTime("ZuzahlungsbefreitBis")
									End If

							End Select
						Next
					End If
					' Each entity is handed the Datenbank it was read from before it joins the
					' returned collection.
					zTmp.Database = Datenbank
					zList.Add(zTmp)
				End While

			End If
		End Using
		Return zList
	End Function

	''' <summary>
	''' Turns Nothing into an empty string and escapes anything else with MySqlHelper.EscapeString,
	''' so the text can sit inside a single-quoted SQL literal. A Nothing property is therefore
	''' stored as '' rather than NULL.
	''' </summary>
	Private Shared Function SqlText(value As String) As String
		If value Is Nothing Then
			Return String.Empty
		End If
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function

	''' <summary>
	''' Writes the entity as one statement keyed by Nummer and returns whatever ExecuteNonQuery
	''' reports. It issues an INSERT when no row with that Nummer exists and AnlegenWennNeu is True,
	''' and an UPDATE in every other case.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		Dim SQL As String = String.Empty
		' Only Nummer decides existence. The other column values play no part in choosing between
		' INSERT and UPDATE.
		Dim blnExists As Boolean = altatec.Database.MySql.existsRecord("egeko_kopf", "Nummer", Nummer, Datenbank)

		' When the row is absent and AnlegenWennNeu is False, the Else branch still runs. With
		' Nummer 42 and no row 42 it sends UPDATE egeko_kopf SET ... WHERE Nummer = 42;, which
		' matches no row, so nothing is created.
		If Not blnExists And AnlegenWennNeu Then

			' Numbers go in unquoted through CStr, text through SqlText and dates through
			' SqlDatum, each inside single quotes. For example, Nummer 17 with a
			' Leistungsbeschreibung of a'b gives VALUES (17, 0, 0, 'a\'b', ... when the two offer
			' and San numbers are still 0.
			SQL = "INSERT INTO egeko_kopf(Nummer, ALTATECAngebotNummer, EgekoSanNummer, Leistungsbeschreibung, Status, FormularPfad, AntwortschreibenPfad, Kostentraeger, Versichertennummer, Versichertenstatus, Legs, ALTATECNummer, ASPNummer, Verordnungsdatum, Zuzahlungsbefreit, MedicoNumber, MedicoFaciltyNumber, Kopftext, ZuzahlungsbefreitVon, ZuzahlungsbefreitBis) " &
"VALUES (" & CStr(Nummer) &
", " & CStr(ALTATECAngebotNummer) &
", " & CStr(EgekoSanNummer) &
", '" & SqlText(Leistungsbeschreibung) &
"', " & CStr(Status) &
", '" & SqlText(FormularPfad) &
"', '" & SqlText(AntwortschreibenPfad) &
"', '" & SqlText(Kostentraeger) &
"', '" & SqlText(Versichertennummer) &
"', '" & SqlText(Versichertenstatus) &
"', '" & SqlText(Legs) &
"', " & CStr(ALTATECNummer) &
", " & CStr(ASPNummer) &
", '" & SqlDatum(Verordnungsdatum) &
"', " & CStr(Zuzahlungsbefreit) &
", '" & SqlText(MedicoNumber) &
"', '" & SqlText(MedicoFaciltyNumber) &
"', '" & SqlText(Kopftext) &
"', '" & SqlDatum(ZuzahlungsbefreitVon) &
"', '" & SqlDatum(ZuzahlungsbefreitBis) &
"');"

		Else
			' The SET list assigns Nummer its own value, so the key never changes here. Every
			' other stored column except TStamp is overwritten with the current property value,
			' including '' for any Nothing text property.
			SQL = "UPDATE egeko_kopf SET Nummer = " & CStr(Nummer) &
", ALTATECAngebotNummer = " & CStr(ALTATECAngebotNummer) &
", EgekoSanNummer = " & CStr(EgekoSanNummer) &
", Leistungsbeschreibung = '" & SqlText(Leistungsbeschreibung) &
"', Status = " & CStr(Status) &
", FormularPfad = '" & SqlText(FormularPfad) &
"', AntwortschreibenPfad = '" & SqlText(AntwortschreibenPfad) &
"', Kostentraeger = '" & SqlText(Kostentraeger) &
"', Versichertennummer = '" & SqlText(Versichertennummer) &
"', Versichertenstatus = '" & SqlText(Versichertenstatus) &
"', Legs = '" & SqlText(Legs) &
"', ALTATECNummer = " & CStr(ALTATECNummer) &
", ASPNummer = " & CStr(ASPNummer) &
", Verordnungsdatum = '" & SqlDatum(Verordnungsdatum) &
"', Zuzahlungsbefreit = " & CStr(Zuzahlungsbefreit) &
", MedicoNumber = '" & SqlText(MedicoNumber) &
"', MedicoFaciltyNumber = '" & SqlText(MedicoFaciltyNumber) &
"', Kopftext = '" & SqlText(Kopftext) &
"', ZuzahlungsbefreitVon = '" & SqlDatum(ZuzahlungsbefreitVon) &
"', ZuzahlungsbefreitBis = '" & SqlDatum(ZuzahlungsbefreitBis) & "' " &
"WHERE Nummer = " & CStr(Nummer) & ";"
		End If
		Return altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank)
	End Function

	''' <summary>
	''' Removes every row whose Nummer equals this entity's Nummer. An entity still holding the
	''' default -1 targets Nummer = -1.
	''' </summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM egeko_kopf WHERE Nummer = " & CStr(Nummer), Datenbank)
	End Function

End Class
