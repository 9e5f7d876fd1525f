Imports altatec.Database
''' <summary>
''' Each instance mirrors one row of the sql_selectsartikel table, identified by Nummer. Rows are
''' loaded, saved and deleted through the shared MySql helpers, using SQL text that is built inside
''' this class.
''' </summary>
Public Class sql_selectsartikel
	Inherits altatec.MVVM.EntitieBase
#Region "Constructors"
	''' <summary>
	''' Leaves Nummer at -1, which Update takes as the signal to draw a fresh number before
	''' inserting.
	''' </summary>
	Sub New()
	End Sub

	''' <summary>
	''' Writes the backing fields directly, so no change notifications are raised while the object
	''' is being built.
	''' </summary>
	Sub New(nummer As Int64, beschreibung As String, sql_code As String, tstamp As System.DateTime)
	Me._Nummer = nummer
	Me._Beschreibung = beschreibung
	Me._SQL_Code = sql_code
	Me._TStamp = tstamp
	End Sub
#End Region

#Region "Variables"
	''' <summary>
	''' -1 marks an object that has no row number yet; Update checks for exactly this value.
	''' </summary>
	Private _Nummer As Int64 = -1
	Private _Beschreibung As String
	Private _SQL_Code As String
	Private _TStamp As System.DateTime
#End Region
#Region "Properties"
	Public Property Nummer As Int64
		Get
			Return Me._Nummer 
		End Get 
		Set(value As Int64)
			' Every assignment raises a notification, even if the value is unchanged, so each
			' field read in by Getsql_selectsartikel notifies once.
			Me._Nummer = value
			Me.NotifyPropertyChanged("Nummer")
			
		End Set 
	End Property
	Public Property Beschreibung As String
		Get
			Return Me._Beschreibung 
		End Get 
		Set(value As String)
			Me._Beschreibung = value
			Me.NotifyPropertyChanged("Beschreibung")
			
		End Set 
	End Property
	Public Property SQL_Code As String
		Get
			Return Me._SQL_Code 
		End Get 
		Set(value As String)
			Me._SQL_Code = value
			Me.NotifyPropertyChanged("SQL_Code")
			
		End Set 
	End Property
	Public Property TStamp As System.DateTime
		Get
			Return Me._TStamp 
		End Get 
		Set(value As System.DateTime)
			Me._TStamp = value
			Me.NotifyPropertyChanged("TStamp")
			
		End Set 
	End Property
#End Region
#Region "Functions"

	''' <summary>Funktion zur Abfrage der Collecion von sql_selectsartikel Objekten.</summary>
	Public Function Getsql_selectsartikel(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of sql_selectsartikel)
		Dim sql_selectsartikels As New System.Collections.ObjectModel.ObservableCollection(Of sql_selectsartikel)
		altatecClient.Init(Nothing)

		Dim sabfrage As String = String.Empty
		' The field list is upper-cased and stripped of the table prefix before splitting. For
		' example, "sql_selectsartikel.Nummer, Beschreibung" becomes "NUMMER" and " BESCHREIBUNG",
		' which the Trim in the loop turns into keys the Select Case can match.
		Dim FeldArray As String() = Split(sFelder.ToUpper.Replace("SQL_SELECTSARTIKEL.", ""), ",")
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sabfrage = "SELECT * FROM sql_selectsartikel;"
			Else
				sabfrage = String.Format("SELECT * FROM sql_selectsartikel WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sabfrage = String.Format("SELECT {0} FROM sql_selectsartikel;", sFelder)
			Else
				sabfrage = String.Format("SELECT {0} FROM sql_selectsartikel WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If
	
		If WhereBediengung = String.Empty Then
			sabfrage = String.Format("SELECT {0} FROM sql_selectsartikel;", sFelder)
		Else
			sabfrage = String.Format("SELECT {0} FROM sql_selectsartikel WHERE {1}; ", sFelder, WhereBediengung)
		End If
		Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sabfrage, Datenbank)

			' When there are no rows, the loop is skipped and an empty collection, not Nothing, is
			' returned.
			If container.Reader.HasRows Then
				Do While container.Reader.Read
					Dim sqlSelect As New sql_selectsartikel
					' Only the exact string "*" takes this branch. Nulls are checked by position
					' here, so this relies on the column order Nummer, Beschreibung, SQL_Code,
					' TStamp at indexes 0 to 3.
					If sFelder = "*" Then
						If Not container.Reader.IsDBNull(0) Then
							sqlSelect.Nummer = CType(container.Reader.Item("Nummer"), Int64)
						End If
						If Not container.Reader.IsDBNull(1) Then
							sqlSelect.Beschreibung = container.Reader.Item("Beschreibung").ToString
						End If
						If Not container.Reader.IsDBNull(2) Then
							sqlSelect.SQL_Code = container.Reader.Item("SQL_Code").ToString
						End If
						If Not container.Reader.IsDBNull(3) Then
							sqlSelect.TStamp = container.Reader.GetDateTime("TStamp")
						End If
					Else
						' Names that match no Case are skipped. Columns that were not requested
						' keep their defaults; for example, Nummer stays -1.
						For Each feld As String In FeldArray
							Select Case feld.Trim
								Case "NUMMER"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
										sqlSelect.Nummer = CType(container.Reader.Item("Nummer"), Int64)
									End If
								Case "BESCHREIBUNG"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Beschreibung")) Then
										sqlSelect.Beschreibung = container.Reader.Item("Beschreibung").ToString
									End If
								Case "SQL_CODE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("SQL_Code")) Then
										sqlSelect.SQL_Code = container.Reader.Item("SQL_Code").ToString
									End If
								Case "TSTAMP"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
										sqlSelect.TStamp = container.Reader.GetDateTime("TStamp")
									End If
							End Select
						Next
					End If 
					' Each loaded object remembers the Database it was read from.
					sqlSelect.Database = Datenbank
					sql_selectsartikels.Add(sqlSelect)
				Loop
			End If
		End Using
		Return sql_selectsartikels
	End Function
	
	''' <summary>Funktion zum speichern in die Datenbank.</summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		Dim existNummer As Boolean = altatec.Database.MySql.existsRecord("sql_selectsartikel", "Nummer", Me.Nummer, Datenbank)
		Dim sQuery As String = String.Empty
		' Inserts only when the row is absent and creation is allowed. Every other combination
		' falls through to UPDATE.
		If existNummer = False And AnlegenWennNeu = True Then
			' Only the -1 sentinel is replaced; a Nummer set by the caller is inserted as given.
			' If Datenbank is Nothing, a new Database instance supplies the value from ZählerID.
			If Me.Nummer = -1 Then
				Dim DB As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
				Me.Nummer = DB.ZählerID("sql_selectsartikel")
			End If
			' TStamp appears in neither statement, so Update never writes it.
			sQuery = "INSERT INTO sql_selectsartikel(Nummer, Beschreibung, SQL_Code) VALUES (" & Nummer & ", '" & SqlText(Beschreibung) & "', '" & SqlText(SQL_Code) & "');"
		Else
			' This branch also runs when the row is missing and AnlegenWennNeu is False; in that
			' case the WHERE clause matches no row.
			sQuery = "UPDATE sql_selectsartikel SET Nummer = " & Nummer & ", Beschreibung = '" & SqlText(Beschreibung) & "', SQL_Code = '" & SqlText(SQL_Code) & "' WHERE Nummer = " & Nummer & ";"
		End If 
		' CType turns a numeric 0 into False and any other number into True.
		Return CType(altatec.Database.MySql.ExecuteNonQuery(sQuery, Datenbank), Boolean)
	End Function

	''' <summary>Funktion zum Löschen des Objekts aus der Datenbank.</summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM sql_selectsartikel WHERE Nummer = " & Nummer, Datenbank), Boolean)
	End Function

	''' <summary>Maskiert Text für die Verwendung in einer SQL-Zeichenkette.</summary>
	Private Shared Function SqlText(value As String) As String
		' Doubles backslashes and single quotes, so O'Brien\x becomes O''Brien\\x inside the
		' quoted literal.
		Return Replace(Replace(value, "\", "\\"), "'", "''")
	End Function

#End Region
End Class
