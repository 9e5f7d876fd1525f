' Maps rows of the MySQL table arbeitsschrittartikel to bindable objects and writes single objects
' back. Getarbeitsschrittartikel builds a SELECT from a field list and a where clause. It reads
' each row through the DisposableContainer's reader into a new instance, sets that instance's
' Database and gathers the results in an ObservableCollection. Update and Delete act on one
' instance identified by its Nummer. Update picks INSERT or UPDATE from a record-existence check
' and first draws a fresh Nummer when the object still holds -1.
Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM
Public Class arbeitsschrittartikel
	Inherits EntitieBase

#Region " Konstruktoren "

     ''' <summary>
     ''' Leaves every field at its default, so Nummer stays -1 and a later Update with
     ''' AnlegenWennNeu will request a new number before inserting.
     ''' </summary>
     Public Sub New()
        'Leere Konstruktor
    End Sub

	''' <summary>
	''' Assigns the backing fields directly, so no change notifications are raised while an object
	''' is filled from known values.
	''' </summary>
	Public Sub New(ByVal nummer As Long, ByVal posnummer As Double, ByVal artikelnummer As Long, ByVal bemerkung1 As String, ByVal bemerkung2 As String, ByVal bemerkung3 As String, ByVal angelegtam As String, ByVal angelegtvon As String, ByVal tstamp As DateTime, ByVal mitarbeiter As String)
		'Constructor matching a single active record
		_Nummer = nummer
		_PosNummer = posnummer
		_ArtikelNummer = artikelnummer
		_Bemerkung1 = bemerkung1
		_Bemerkung2 = bemerkung2
		_Bemerkung3 = bemerkung3
		_AngelegtAm = angelegtam
		_AngelegtVon = angelegtvon
		_TStamp = tstamp
		_Mitarbeiter = mitarbeiter
	End Sub

#End Region

#Region " Eigenschaften "
''' <summary>
''' The initial -1 marks an object without a key; Update replaces it with a number from ZählerID
''' before building an INSERT.
''' </summary>
Private _Nummer As Long = -1
	Public Property Nummer() As Long
	Get
		Return _Nummer
	End Get
	Set(ByVal Value As Long)
	' Each setter stores the value first and then raises NotifyPropertyChanged with the exact
	' property name, which bindings use to re-read the property; the same pattern holds for every
	' property below.
	_Nummer = Value
		NotifyPropertyChanged("Nummer")
	End Set     
End Property
Private _PosNummer As Double 
	Public Property PosNummer() As Double
	Get
		Return _PosNummer
	End Get
	Set(ByVal Value As Double)
	_PosNummer = Value
		NotifyPropertyChanged("PosNummer")
	End Set     
End Property
Private _ArtikelNummer As Long 
	Public Property ArtikelNummer() As Long
	Get
		Return _ArtikelNummer
	End Get
	Set(ByVal Value As Long)
	_ArtikelNummer = Value
		NotifyPropertyChanged("ArtikelNummer")
	End Set     
End Property
Private _Bemerkung1 As String 
	Public Property Bemerkung1() As String
	Get
		Return _Bemerkung1
	End Get
	Set(ByVal Value As String)
	_Bemerkung1 = Value
		NotifyPropertyChanged("Bemerkung1")
	End Set     
End Property
Private _Bemerkung2 As String 
	Public Property Bemerkung2() As String
	Get
		Return _Bemerkung2
	End Get
	Set(ByVal Value As String)
	_Bemerkung2 = Value
		NotifyPropertyChanged("Bemerkung2")
	End Set     
End Property
Private _Bemerkung3 As String 
	Public Property Bemerkung3() As String
	Get
		Return _Bemerkung3
	End Get
	Set(ByVal Value As String)
	_Bemerkung3 = Value
		NotifyPropertyChanged("Bemerkung3")
	End Set     
End Property
Private _AngelegtAm As String 
	Public Property AngelegtAm() As String
	Get
		Return _AngelegtAm
	End Get
	Set(ByVal Value As String)
	_AngelegtAm = Value
		NotifyPropertyChanged("AngelegtAm")
	End Set     
End Property
Private _AngelegtVon As String 
	Public Property AngelegtVon() As String
	Get
		Return _AngelegtVon
	End Get
	Set(ByVal Value As String)
	_AngelegtVon = Value
		NotifyPropertyChanged("AngelegtVon")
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
Private _Mitarbeiter As String 
	Public Property Mitarbeiter() As String
	Get
		Return _Mitarbeiter
	End Get
	Set(ByVal Value As String)
	_Mitarbeiter = Value
		NotifyPropertyChanged("Mitarbeiter")
	End Set     
End Property


#End Region

#Region " Funktionen "

	Public Function Getarbeitsschrittartikel(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Global.altatec.Database.Database) As ObservableCollection(Of arbeitsschrittartikel)
		Dim localarbeitsschrittartikel As New ObservableCollection(Of arbeitsschrittartikel)
		altatecClient.Init(Nothing)
      Dim sSql As String = String.Empty
	  ' The field list is uppercased and stripped of the table prefix before splitting on commas
	  ' so the names can be matched in the per-row Select Case; e.g.
	  ' "arbeitsschrittartikel.Nummer, Bemerkung1" becomes "NUMMER" and " BEMERKUNG1", which are
	  ' trimmed when compared.
	  Dim aSplittedFelder As String() = Split(sFelder.ToUpper.Replace("ARBEITSSCHRITTARTIKEL.", ""), ",")

		' Chooses between all columns and the given list, with or without a WHERE; the clause text
		' is placed into the statement as given.
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sSql = "SELECT * FROM arbeitsschrittartikel;"
			Else
				sSql = String.Format("SELECT * FROM arbeitsschrittartikel WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sSql = String.Format("SELECT {0} FROM arbeitsschrittartikel;", sFelder)
			Else
				sSql = String.Format("SELECT {0} FROM arbeitsschrittartikel WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		' The statement sent is the one built here, which depends only on whether a where clause
		' is given; for sFelder "*" it yields the same SELECT * text as the block above.
		If WhereBediengung = String.Empty Then
			sSql = String.Format("SELECT {0} FROM arbeitsschrittartikel;", sFelder)
		Else
			sSql = String.Format("SELECT {0} FROM arbeitsschrittartikel WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container and its reader when the loop ends, also when a
		' conversion throws.
		Using dc As DisposableContainer = Global.altatec.Database.MySql.GetContainer(sSql, Datenbank)
            ' With no matching rows the loop is skipped and an empty collection is returned.
            If dc.Reader.HasRows Then
				While (dc.Reader.Read())
					Dim localarbeitsschrittartikelItem As New arbeitsschrittartikel
					' For "*" the null checks use positions 0 to 9 while values are fetched by
					' name, so the table's column order must be Nummer, PosNummer, ArtikelNummer,
					' Bemerkung1 to 3, AngelegtAm, AngelegtVon, TStamp, Mitarbeiter; e.g. position
					' 8 must be TStamp.
					If sFelder = "*" Then
						If Not dc.Reader.IsDBNull(0) Then localarbeitsschrittartikelItem.Nummer = CLng(dc.Reader.Item("Nummer"))
						If Not dc.Reader.IsDBNull(1) Then localarbeitsschrittartikelItem.PosNummer = CDbl(dc.Reader.Item("PosNummer"))
						If Not dc.Reader.IsDBNull(2) Then localarbeitsschrittartikelItem.ArtikelNummer = CLng(dc.Reader.Item("ArtikelNummer"))
						If Not dc.Reader.IsDBNull(3) Then localarbeitsschrittartikelItem.Bemerkung1 = dc.Reader.Item("Bemerkung1").ToString
						If Not dc.Reader.IsDBNull(4) Then localarbeitsschrittartikelItem.Bemerkung2 = dc.Reader.Item("Bemerkung2").ToString
						If Not dc.Reader.IsDBNull(5) Then localarbeitsschrittartikelItem.Bemerkung3 = dc.Reader.Item("Bemerkung3").ToString
						If Not dc.Reader.IsDBNull(6) Then localarbeitsschrittartikelItem.AngelegtAm = dc.Reader.Item("AngelegtAm").ToString
						If Not dc.Reader.IsDBNull(7) Then localarbeitsschrittartikelItem.AngelegtVon = dc.Reader.Item("AngelegtVon").ToString
						If Not dc.Reader.IsDBNull(8) Then localarbeitsschrittartikelItem.TStamp = dc.Reader.GetDateTime("TStamp")
						If Not dc.Reader.IsDBNull(9) Then localarbeitsschrittartikelItem.Mitarbeiter = dc.Reader.Item("Mitarbeiter").ToString
					Else
				        ' Only recognised names are copied; other entries, such as expressions or
				        ' aliases, fall through the Select Case and leave the property at its
				        ' default. GetOrdinal needs each recognised name to be present in the
				        ' result set.
				        For Each aField As String In aSplittedFelder
						Select Case aField.Trim
							Case "NUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then localarbeitsschrittartikelItem.Nummer = CLng(dc.Reader.Item("Nummer"))
							Case "POSNUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PosNummer")) Then localarbeitsschrittartikelItem.PosNummer = CDbl(dc.Reader.Item("PosNummer"))
							Case "ARTIKELNUMMER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ArtikelNummer")) Then localarbeitsschrittartikelItem.ArtikelNummer = CLng(dc.Reader.Item("ArtikelNummer"))
							Case "BEMERKUNG1"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Bemerkung1")) Then localarbeitsschrittartikelItem.Bemerkung1 = dc.Reader.Item("Bemerkung1").ToString
							Case "BEMERKUNG2"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Bemerkung2")) Then localarbeitsschrittartikelItem.Bemerkung2 = dc.Reader.Item("Bemerkung2").ToString
							Case "BEMERKUNG3"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Bemerkung3")) Then localarbeitsschrittartikelItem.Bemerkung3 = dc.Reader.Item("Bemerkung3").ToString
							Case "ANGELEGTAM"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("AngelegtAm")) Then localarbeitsschrittartikelItem.AngelegtAm = dc.Reader.Item("AngelegtAm").ToString
							Case "ANGELEGTVON"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("AngelegtVon")) Then localarbeitsschrittartikelItem.AngelegtVon = dc.Reader.Item("AngelegtVon").ToString
							Case "TSTAMP"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then localarbeitsschrittartikelItem.TStamp = dc.Reader.GetDateTime("TStamp")
							Case "MITARBEITER"
								If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Mitarbeiter")) Then localarbeitsschrittartikelItem.Mitarbeiter = dc.Reader.Item("Mitarbeiter").ToString
						End Select
				    Next
				End If
				' Each item keeps the Database it was read from.
				localarbeitsschrittartikelItem.Database = Datenbank
				localarbeitsschrittartikel.Add(localarbeitsschrittartikelItem)

				End While

			End If
		End Using
		Return localarbeitsschrittartikel
	End Function

	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Global.altatec.Database.Database) As Boolean
		' Holds the result of existsRecord for this Nummer; an INSERT is built only when that
		' result is False and AnlegenWennNeu is True, otherwise the UPDATE branch runs.
		Dim Neu As Boolean = Global.altatec.Database.MySql.existsRecord("arbeitsschrittartikel", "Nummer", Me.Nummer, Datenbank)
		Dim sSQL As String = String.Empty

		If Not Neu And AnlegenWennNeu Then
			' Draws a new key from ZählerID for this table only when none is set; if Datenbank is
			' Nothing a newly created Database supplies the number.
			If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Global.altatec.Database.Database()).ZählerID("arbeitsschrittartikel")
            ' Text values pass through SqlText and PosNummer through SqlZahl before concatenation;
            ' TStamp is not in the column list.
            sSQL = "INSERT INTO arbeitsschrittartikel(Nummer, PosNummer, ArtikelNummer, Bemerkung1, Bemerkung2, Bemerkung3, AngelegtAm, AngelegtVon, Mitarbeiter) VALUES (" & _
                    Me.Nummer & _
                    ", " & SqlZahl(Me.PosNummer) & _
                    ", " & Me.ArtikelNummer & _
                    ", '" & SqlText(Me.Bemerkung1) & _
                    "', '" & SqlText(Me.Bemerkung2) & _
                    "', '" & SqlText(Me.Bemerkung3) & _
                    "', '" & SqlText(Me.AngelegtAm) & _
                    "', '" & SqlText(Me.AngelegtVon) & _
                    "', '" & SqlText(Me.Mitarbeiter) & "');"

		Else
            ' Matches the row by Nummer and sets Nummer to that same value, so this statement
            ' never changes the key itself.
            sSQL = "UPDATE arbeitsschrittartikel SET Nummer = " & Me.Nummer & _
                    ", PosNummer = " & SqlZahl(Me.PosNummer) & _
                    ", ArtikelNummer = " & Me.ArtikelNummer & _
                    ", Bemerkung1 = '" & SqlText(Me.Bemerkung1) & _
                    "', Bemerkung2 = '" & SqlText(Me.Bemerkung2) & _
                    "', Bemerkung3 = '" & SqlText(Me.Bemerkung3) & _
                    "', AngelegtAm = '" & SqlText(Me.AngelegtAm) & _
                    "', AngelegtVon = '" & SqlText(Me.AngelegtVon) & _
                    "', Mitarbeiter = '" & SqlText(Me.Mitarbeiter) & _
                    "' WHERE Nummer = " & Me.Nummer & ";"
		End If

		' Convert.ToBoolean turns the result of ExecuteNonQuery into the return value; for a
		' numeric row count, 0 gives False and any other count True.
		Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
	End Function

	Public Function Delete(ByVal Datenbank As Global.altatec.Database.Database) As Boolean
		' Removes the row whose Nummer equals this object's Nummer; the object's own properties
		' are left as they are.
		Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM arbeitsschrittartikel WHERE Nummer = " & Me.Nummer, Datenbank))
	End Function

	''' <summary>
	''' Nothing becomes an empty string, so missing text is written as '' rather than NULL; any
	''' other value is escaped by MySqlHelper.EscapeString so quotes inside it stay within the
	''' surrounding literal.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then Return String.Empty
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function

#End Region

End Class
