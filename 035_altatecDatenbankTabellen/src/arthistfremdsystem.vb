' Maps rows of the MySQL table arthistfremdsystem to bindable objects and saves single objects
' back to it. Getarthistfremdsystem composes a SELECT from a comma-separated field list and a
' where clause. It turns every row from the DisposableContainer's reader into a new instance
' carrying the source Database and returns them as an ObservableCollection. Update and Delete
' address one row by its lowercase nummer. Update chooses INSERT or UPDATE from existsRecord and
' the AnlegenWennNeu flag, drawing a fresh nummer first when the object still holds -1.
Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM
Public Class arthistfremdsystem
	Inherits EntitieBase

#Region " Konstruktoren "

     ''' <summary>
     ''' Keeps nummer at its initial -1, which Update treats as the signal to fetch a new key before
     ''' an INSERT.
     ''' </summary>
     Public Sub New()
        'Leere Konstruktor
    End Sub

	''' <summary>
	''' The emisnummer argument is stored in _ALTATECNummer; fields are set without raising change
	''' notifications.
	''' </summary>
	Public Sub New(ByVal nummer As Long, ByVal interneartikelnummer As Long, ByVal artikelnummer As String, ByVal artikelbezeichnung As String, ByVal emisnummer As Long, ByVal firmenbezeichnung As String, ByVal menge As Double, ByVal preis As Double, ByVal datum As DateTime, ByVal rechnungsnummer As String, ByVal tstamp As DateTime)
		'Constructor matching a single active record
		_nummer = nummer
		_InterneArtikelNummer = interneartikelnummer
		_ArtikelNummer = artikelnummer
		_ArtikelBezeichnung = artikelbezeichnung
		_ALTATECNummer = emisnummer
		_Firmenbezeichnung = firmenbezeichnung
		_Menge = menge
		_Preis = preis
		_Datum = datum
		_RechnungsNummer = rechnungsnummer
		_TStamp = tstamp
	End Sub

#End Region

#Region " Eigenschaften "
''' <summary>
''' -1 marks an unsaved object; Update replaces it with a value from ZählerID when inserting.
''' </summary>
Private _nummer As Long = -1
	Public Property nummer() As Long
	Get
		Return _nummer
	End Get
	Set(ByVal Value As Long)
	' Every setter writes the field and then calls NotifyPropertyChanged with the property's own
	' name, here lowercase "nummer", which bound views must use to re-read the value.
	_nummer = Value
		NotifyPropertyChanged("nummer")
	End Set     
End Property
Private _InterneArtikelNummer As Long 
	Public Property InterneArtikelNummer() As Long
	Get
		Return _InterneArtikelNummer
	End Get
	Set(ByVal Value As Long)
	_InterneArtikelNummer = Value
		NotifyPropertyChanged("InterneArtikelNummer")
	End Set     
End Property
Private _ArtikelNummer As String 
	Public Property ArtikelNummer() As String
	Get
		Return _ArtikelNummer
	End Get
	Set(ByVal Value As String)
	_ArtikelNummer = Value
		NotifyPropertyChanged("ArtikelNummer")
	End Set     
End Property
Private _ArtikelBezeichnung As String 
	Public Property ArtikelBezeichnung() As String
	Get
		Return _ArtikelBezeichnung
	End Get
	Set(ByVal Value As String)
	_ArtikelBezeichnung = Value
		NotifyPropertyChanged("ArtikelBezeichnung")
	End Set     
End Property
Private _ALTATECNummer As Long 
	Public Property ALTATECNummer() As Long
	Get
		Return _ALTATECNummer
	End Get
	Set(ByVal Value As Long)
	_ALTATECNummer = Value
		NotifyPropertyChanged("ALTATECNummer")
	End Set     
End Property
Private _Firmenbezeichnung As String 
	Public Property Firmenbezeichnung() As String
	Get
		Return _Firmenbezeichnung
	End Get
	Set(ByVal Value As String)
	_Firmenbezeichnung = Value
		NotifyPropertyChanged("Firmenbezeichnung")
	End Set     
End Property
Private _Menge As Double 
	Public Property Menge() As Double
	Get
		Return _Menge
	End Get
	Set(ByVal Value As Double)
	_Menge = Value
		NotifyPropertyChanged("Menge")
	End Set     
End Property
Private _Preis As Double 
	Public Property Preis() As Double
	Get
		Return _Preis
	End Get
	Set(ByVal Value As Double)
	_Preis = Value
		NotifyPropertyChanged("Preis")
	End Set     
End Property
Private _Datum As DateTime 
	Public Property Datum() As DateTime
	Get
		Return _Datum
	End Get
	Set(ByVal Value As DateTime)
	_Datum = Value
		NotifyPropertyChanged("Datum")
	End Set     
End Property
Private _RechnungsNummer As String 
	Public Property RechnungsNummer() As String
	Get
		Return _RechnungsNummer
	End Get
	Set(ByVal Value As String)
	_RechnungsNummer = Value
		NotifyPropertyChanged("RechnungsNummer")
	End Set     
End Property
Private _TStamp As DateTime 
	Public Property TStamp() As DateTime
	Get
		Return _TStamp
	End Get
	Set(ByVal Value As DateTime)
	_TStamp = Value
		NotifyPropertyChanged("TStamp")
	End Set     
End Property


#End Region

#Region " Funktionen "

	Public Function Getarthistfremdsystem(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Global.altatec.Database.Database) As ObservableCollection(Of arthistfremdsystem)
		Dim localarthistfremdsystem As New ObservableCollection(Of arthistfremdsystem)
		altatecClient.Init(Nothing)
      Dim sSql As String = String.Empty
	  ' After ToUpper the uppercase prefix "ARTHISTFREMDSYSTEM." can be removed whatever case the
	  ' caller used; e.g. "arthistfremdsystem.Menge,Preis" splits into "MENGE" and "PREIS".
	  Dim aSplittedFelder As String() = Split(sFelder.ToUpper.Replace("ARTHISTFREMDSYSTEM.", ""), ",")

		' Picks between all columns and the caller's list, with or without WHERE; the where text
		' is inserted as given.
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sSql = "SELECT * FROM arthistfremdsystem;"
			Else
				sSql = String.Format("SELECT * FROM arthistfremdsystem WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sSql = String.Format("SELECT {0} FROM arthistfremdsystem;", sFelder)
			Else
				sSql = String.Format("SELECT {0} FROM arthistfremdsystem WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		' This second composition is the statement actually executed; it differs only by the
		' presence of a where clause, and with "*" as the field list it still reads SELECT * FROM
		' arthistfremdsystem.
		If WhereBediengung = String.Empty Then
			sSql = String.Format("SELECT {0} FROM arthistfremdsystem;", sFelder)
		Else
			sSql = String.Format("SELECT {0} FROM arthistfremdsystem WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The container, and with it the reader, is disposed when the Using block ends, including
		' after an exception inside the loop.
		Using dc As DisposableContainer = Global.altatec.Database.MySql.GetContainer(sSql, Datenbank)
            ' No rows means no items are created and the empty collection is returned.
            If dc.Reader.HasRows Then
				While (dc.Reader.Read())
					Dim localarthistfremdsystemItem As New arthistfremdsystem
					' For "*" the null checks go by position 0 to 10 while the values are read by
					' name, so the table's columns must appear as nummer, InterneArtikelNummer,
					' ArtikelNummer, ArtikelBezeichnung, ALTATECNummer, Firmenbezeichnung, Menge,
					' Preis, Datum, RechnungsNummer, TStamp; e.g. position 4 must be
					' ALTATECNummer.
					If sFelder = "*" Then
						If Not dc.Reader.IsDBNull(0) Then localarthistfremdsystemItem.nummer = CLng(dc.Reader.Item("nummer"))
						If Not dc.Reader.IsDBNull(1) Then localarthistfremdsystemItem.InterneArtikelNummer = CLng(dc.Reader.Item("InterneArtikelNummer"))
						If Not dc.Reader.IsDBNull(2) Then localarthistfremdsystemItem.ArtikelNummer = dc.Reader.Item("ArtikelNummer").ToString
						If Not dc.Reader.IsDBNull(3) Then localarthistfremdsystemItem.ArtikelBezeichnung = dc.Reader.Item("ArtikelBezeichnung").ToString
						If Not dc.Reader.IsDBNull(4) Then localarthistfremdsystemItem.ALTATECNummer = CLng(dc.Reader.Item("ALTATECNummer"))
						If Not dc.Reader.IsDBNull(5) Then localarthistfremdsystemItem.Firmenbezeichnung = dc.Reader.Item("Firmenbezeichnung").ToString
						If Not dc.Reader.IsDBNull(6) Then localarthistfremdsystemItem.Menge = CDbl(dc.Reader.Item("Menge"))
						If Not dc.Reader.IsDBNull(7) Then localarthistfremdsystemItem.Preis = CDbl(dc.Reader.Item("Preis"))
						If Not dc.Reader.IsDBNull(8) Then localarthistfremdsystemItem.Datum = dc.Reader.GetDateTime("Datum")
						If Not dc.Reader.IsDBNull(9) Then localarthistfremdsystemItem.RechnungsNummer = dc.Reader.Item("RechnungsNummer").ToString
						If Not dc.Reader.IsDBNull(10) Then localarthistfremdsystemItem.TStamp = dc.Reader.GetDateTime("TStamp")
					Else
				        ' Each requested name is trimmed and matched; unknown entries are skipped,
				        ' leaving those properties at their defaults. A recognised name missing
				        ' from the result set makes GetOrdinal fail.
				        For Each aField As String In aSplittedFelder
						Select Case aField.Trim
							Case "NUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("nummer")) Then localarthistfremdsystemItem.nummer = CLng(dc.Reader.Item("nummer"))
							Case "INTERNEARTIKELNUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("InterneArtikelNummer")) Then localarthistfremdsystemItem.InterneArtikelNummer = CLng(dc.Reader.Item("InterneArtikelNummer"))
							Case "ARTIKELNUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ArtikelNummer")) Then localarthistfremdsystemItem.ArtikelNummer = dc.Reader.Item("ArtikelNummer").ToString
							Case "ARTIKELBEZEICHNUNG"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ArtikelBezeichnung")) Then localarthistfremdsystemItem.ArtikelBezeichnung = dc.Reader.Item("ArtikelBezeichnung").ToString
							' Both EMISNUMMER and ALTATECNUMMER in the field list read the column
							' ALTATECNummer.
							Case "EMISNUMMER", "ALTATECNUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ALTATECNummer")) Then localarthistfremdsystemItem.ALTATECNummer = CLng(dc.Reader.Item("ALTATECNummer"))
							Case "FIRMENBEZEICHNUNG"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Firmenbezeichnung")) Then localarthistfremdsystemItem.Firmenbezeichnung = dc.Reader.Item("Firmenbezeichnung").ToString
							Case "MENGE"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Menge")) Then localarthistfremdsystemItem.Menge = CDbl(dc.Reader.Item("Menge"))
							Case "PREIS"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Preis")) Then localarthistfremdsystemItem.Preis = CDbl(dc.Reader.Item("Preis"))
							Case "DATUM"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Datum")) Then localarthistfremdsystemItem.Datum = dc.Reader.GetDateTime("Datum")
							Case "RECHNUNGSNUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("RechnungsNummer")) Then localarthistfremdsystemItem.RechnungsNummer = dc.Reader.Item("RechnungsNummer").ToString
							Case "TSTAMP"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then localarthistfremdsystemItem.TStamp = dc.Reader.GetDateTime("TStamp")
						End Select
				    Next
				End If
				' Each item records the Database it came from.
				localarthistfremdsystemItem.Database = Datenbank
				localarthistfremdsystem.Add(localarthistfremdsystemItem)

				End While

			End If
		End Using
		Return localarthistfremdsystem
	End Function

	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Global.altatec.Database.Database) As Boolean
		' existsRecord is asked about the current nummer; the INSERT branch runs only when it
		' returns False and AnlegenWennNeu is True, and every other combination builds the UPDATE.
		Dim Neu As Boolean = Global.altatec.Database.MySql.existsRecord("arthistfremdsystem", "nummer", Me.nummer, Datenbank)
		Dim sSQL As String = String.Empty

		If Not Neu And AnlegenWennNeu Then
			' A new key is taken from ZählerID only while nummer is still -1; a Datenbank of
			' Nothing is replaced by a newly created Database for this call.
			If Me.nummer = -1 Then Me.nummer = If(Datenbank, New Global.altatec.Database.Database()).ZählerID("arthistfremdsystem")
            ' Strings go through SqlText, Menge and Preis through SqlZahl and Datum through
            ' SqlDatum before being concatenated; TStamp is not among the inserted columns.
            sSQL = "INSERT INTO arthistfremdsystem(nummer, InterneArtikelNummer, ArtikelNummer, ArtikelBezeichnung, ALTATECNummer, Firmenbezeichnung, Menge, Preis, Datum, RechnungsNummer) VALUES (" & _
                    Me.nummer & _
                    ", " & Me.InterneArtikelNummer & _
                    ", '" & SqlText(Me.ArtikelNummer) & _
                    "', '" & SqlText(Me.ArtikelBezeichnung) & _
                    "', " & Me.ALTATECNummer & _
                    ", '" & SqlText(Me.Firmenbezeichnung) & _
                    "', " & SqlZahl(Me.Menge) & _
                    ", " & SqlZahl(Me.Preis) & _
                    ", '" & SqlDatum(Me.Datum) & _
                    "', '" & SqlText(Me.RechnungsNummer) & "');"

		Else
            ' The row is located by nummer, and nummer is set to the same value, so the key is
            ' never altered by this statement.
            sSQL = "UPDATE arthistfremdsystem SET nummer = " & Me.nummer & _
                    ", InterneArtikelNummer = " & Me.InterneArtikelNummer & _
                    ", ArtikelNummer = '" & SqlText(Me.ArtikelNummer) & _
                    "', ArtikelBezeichnung = '" & SqlText(Me.ArtikelBezeichnung) & _
                    "', ALTATECNummer = " & Me.ALTATECNummer & _
                    ", Firmenbezeichnung = '" & SqlText(Me.Firmenbezeichnung) & _
                    "', Menge = " & SqlZahl(Me.Menge) & _
                    ", Preis = " & SqlZahl(Me.Preis) & _
                    ", Datum = '" & SqlDatum(Me.Datum) & _
                    "', RechnungsNummer = '" & SqlText(Me.RechnungsNummer) & _
                    "' WHERE nummer = " & Me.nummer & ";"
		End If

		' The outcome of ExecuteNonQuery is passed to Convert.ToBoolean; if it is a numeric count
		' of affected rows, 0 yields False and any nonzero count True.
		Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
	End Function

	Public Function Delete(ByVal Datenbank As Global.altatec.Database.Database) As Boolean
		' Deletes by this object's nummer; the in-memory object keeps its values.
		Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM arthistfremdsystem WHERE nummer = " & Me.nummer, Datenbank))
	End Function

	''' <summary>
	''' Returns an empty string for Nothing, so absent text is stored as '' and not NULL; otherwise
	''' MySqlHelper.EscapeString escapes the value so quotes in it remain inside the quoted literal
	''' the callers wrap around it.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then Return String.Empty
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function

#End Region

End Class
