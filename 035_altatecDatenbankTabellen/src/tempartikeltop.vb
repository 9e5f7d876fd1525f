Imports altatec.Database


''' <summary>
''' Holds one row of the tempartikeltop table. Gettempartikeltop loads rows into new instances, and
''' Update and Delete write the current instance back by Nummer.
''' </summary>
Public Class tempartikeltop
	Inherits altatec.MVVM.EntitieBase

	Public Sub New
	End Sub

	''' <summary>
	''' Sets all ten backing fields directly, so no change notification is raised during
	''' construction, and tstamp is kept exactly as passed.
	''' </summary>
	Public Sub new(nummer as long, interneartikelnummer as long, kundenartikelnummer as string, mengeverkauft as Double, mengeneinheit as string, artikelbezeichnung as string, umsatz as Double, titel as string, beschreibung as string, tstamp as DateTime) 
		_Nummer = nummer 
		_InterneArtikelnummer = interneartikelnummer 
		_KundenArtikelnummer = kundenartikelnummer 
		_MengeVerkauft = mengeverkauft 
		_MengenEinheit = mengeneinheit 
		_ArtikelBezeichnung = artikelbezeichnung 
		_Umsatz = umsatz 
		_Titel = titel 
		_Beschreibung = beschreibung 
		_TStamp = tstamp 
	End Sub

	''' <summary>
	''' -1 means the entry has no key yet; Update replaces it with a new counter value when
	''' inserting.
	''' </summary>
	Private _Nummer as long = -1
	Public Property Nummer as long
		Get
			Return _Nummer
		End Get
		Set(value as long)
			' Each setter stores the value first and then raises the notification with the
			' property's exact name, so a listener reading the property sees the new value.
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	''' <summary>
	''' Defaults to 0, and the numeric fields below do as well, so a column that is NULL or not
	''' selected reads as 0, not as missing.
	''' </summary>
	Private _InterneArtikelnummer as long
	Public Property InterneArtikelnummer as long
		Get
			Return _InterneArtikelnummer
		End Get
		Set(value as long)
			_InterneArtikelnummer = value
			NotifyPropertyChanged("InterneArtikelnummer")
		End Set
	End Property

	Private _KundenArtikelnummer as string
	Public Property KundenArtikelnummer as string
		Get
			Return _KundenArtikelnummer
		End Get
		Set(value as string)
			_KundenArtikelnummer = value
			NotifyPropertyChanged("KundenArtikelnummer")
		End Set
	End Property

	Private _MengeVerkauft as Double
	Public Property MengeVerkauft as Double
		Get
			Return _MengeVerkauft
		End Get
		Set(value as Double)
			_MengeVerkauft = value
			NotifyPropertyChanged("MengeVerkauft")
		End Set
	End Property

	Private _MengenEinheit as string
	Public Property MengenEinheit as string
		Get
			Return _MengenEinheit
		End Get
		Set(value as string)
			_MengenEinheit = value
			NotifyPropertyChanged("MengenEinheit")
		End Set
	End Property

	Private _ArtikelBezeichnung as string
	Public Property ArtikelBezeichnung as string
		Get
			Return _ArtikelBezeichnung
		End Get
		Set(value as string)
			_ArtikelBezeichnung = value
			NotifyPropertyChanged("ArtikelBezeichnung")
		End Set
	End Property

	Private _Umsatz as Double
	Public Property Umsatz as Double
		Get
			Return _Umsatz
		End Get
		Set(value as Double)
			_Umsatz = value
			NotifyPropertyChanged("Umsatz")
		End Set
	End Property

	Private _Titel as string
	Public Property Titel as string
		Get
			Return _Titel
		End Get
		Set(value as string)
			_Titel = value
			NotifyPropertyChanged("Titel")
		End Set
	End Property

	Private _Beschreibung as string
	Public Property Beschreibung as string
		Get
			Return _Beschreibung
		End Get
		Set(value as string)
			_Beschreibung = value
			NotifyPropertyChanged("Beschreibung")
		End Set
	End Property

	Private _TStamp as DateTime
	Public Property TStamp as DateTime
		Get
			Return _TStamp
		End Get
		Set(value as DateTime)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property


	''' <summary>
	''' Gibt eine Liste der Einträge aus dieser Tabelle zurück. 
	''' </summary>
	''' <param name="sFelder">Felder, die benötigt werden. Bsp.: "*", "Nummer", "Nummer, Name"</param>
	''' <param name="WhereBediengung">Bedingungen für die Datenbank</param>
	''' <param name="Datenbank">Datenbank, aus der die Daten geladen werden sollen.</param>
	''' <returns>Liste der Einträge, die auf die angegebene Bedingung zutreffen</returns>
	Public Function Gettempartikeltop( sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of tempartikeltop)
		' Gettempartikeltop does not touch Me; every row becomes a new tempartikeltop in a new
		' list.
		Dim liste As New ObjectModel.ObservableCollection(Of tempartikeltop)
		altatecClient.Init(Nothing)

		Dim sSQL As String = String.Empty
		' Uppercases, strips the table prefix and splits on commas. For example,
		' "tempartikeltop.Umsatz, Titel" becomes "UMSATZ" and " TITEL", and Trim removes the space
		' when matching below.
		Dim arrFelder as String() = Split(sFelder.ToUpper.Replace("TEMPARTIKELTOP.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempartikeltop;"
            Else
                sSQL = String.Format("SELECT * FROM tempartikeltop WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM tempartikeltop;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM tempartikeltop WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

		' The statement sent to the database comes from this block. For sFelder "*" with an empty
		' condition it reads "SELECT * FROM tempartikeltop;". The field list and the condition are
		' inserted as given, so both must already be valid SQL.
		If WhereBediengung = String.Empty Then
			sSQL = String.Format("SELECT {0} FROM tempartikeltop;", sFelder)
		Else
			sSQL = String.Format("SELECT {0} FROM tempartikeltop WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' Disposing through Using closes the container and its reader after reading, also if a
		' conversion inside the loop throws.
		Using db As altatec.database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
			If db.Reader.HasRows Then
				While db.Reader.Read
					Dim item as new tempartikeltop
                    ' Only the exact string "*" takes this branch. A value such as " * " falls
                    ' through to the field list, matches no Case, and returns items with only
                    ' defaults.
                    If sFelder = "*" Then
                        ' Nulls are checked by position 0 to 9 while values are read by name. This
                        ' assumes the table columns are in the order Nummer, InterneArtikelnummer,
                        ' KundenArtikelnummer, MengeVerkauft, MengenEinheit, ArtikelBezeichnung,
                        ' Umsatz, Titel, Beschreibung, TStamp.
                        If Not db.Reader.IsDBNull(0) Then item.Nummer = CLng(db.Reader("Nummer"))
						If Not db.Reader.IsDBNull(1) Then item.InterneArtikelnummer = CLng(db.Reader("InterneArtikelnummer"))
						If Not db.Reader.IsDBNull(2) Then item.KundenArtikelnummer = db.Reader("KundenArtikelnummer").ToString
						' CDbl converts the column value to Double; if the column is NULL, the
						' assignment is skipped and MengeVerkauft stays 0.
						If Not db.Reader.IsDBNull(3) Then item.MengeVerkauft = CDbl(db.Reader("MengeVerkauft"))
						If Not db.Reader.IsDBNull(4) Then item.MengenEinheit = db.Reader("MengenEinheit").ToString
						If Not db.Reader.IsDBNull(5) Then item.ArtikelBezeichnung = db.Reader("ArtikelBezeichnung").ToString
						If Not db.Reader.IsDBNull(6) Then item.Umsatz = CDbl(db.Reader("Umsatz"))
						If Not db.Reader.IsDBNull(7) Then item.Titel = db.Reader("Titel").ToString
						If Not db.Reader.IsDBNull(8) Then item.Beschreibung = db.Reader("Beschreibung").ToString
						If Not db.Reader.IsDBNull(9) Then item.TStamp = db.Reader.GetDateTime("TStamp")
					Else
						' Copies only columns whose name matches a Case; other names are ignored.
						' GetOrdinal throws if a matching name is not a column of the result, for
						' example after an alias.
						For Each Feld As String in arrFelder
							Select case Feld.Trim()
								Case "NUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Nummer")) Then item.Nummer = CLng(db.Reader("Nummer"))
								Case "INTERNEARTIKELNUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("InterneArtikelnummer")) Then item.InterneArtikelnummer = CLng(db.Reader("InterneArtikelnummer"))
								Case "KUNDENARTIKELNUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("KundenArtikelnummer")) Then item.KundenArtikelnummer = db.Reader("KundenArtikelnummer").ToString
								Case "MENGEVERKAUFT"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("MengeVerkauft")) Then item.MengeVerkauft = CDbl(db.Reader("MengeVerkauft"))
								Case "MENGENEINHEIT"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("MengenEinheit")) Then item.MengenEinheit = db.Reader("MengenEinheit").ToString
								Case "ARTIKELBEZEICHNUNG"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("ArtikelBezeichnung")) Then item.ArtikelBezeichnung = db.Reader("ArtikelBezeichnung").ToString
								Case "UMSATZ"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Umsatz")) Then item.Umsatz = CDbl(db.Reader("Umsatz"))
								Case "TITEL"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Titel")) Then item.Titel = db.Reader("Titel").ToString
								Case "BESCHREIBUNG"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Beschreibung")) Then item.Beschreibung = db.Reader("Beschreibung").ToString
								Case "TSTAMP"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TStamp")) Then item.TStamp = db.Reader.GetDateTime("TStamp")
							End Select
						Next
					End If

					' Each loaded item remembers its Datenbank. When no rows match, an empty list
					' is returned.
					item.Database = Datenbank
					liste.Add(item)
				End While
			End If
		End Using

		Return liste
	End Function

	''' <summary>
	''' Überträgt den aktuellen Eintrag nach MySQL
	''' </summary>
	''' <param name="AnlegenWennNeu">False, wenn nur Aktualisieren, True wenn wenn der Datensatz nicht existiert bei Neu hinzufügen</param>
	''' <param name="Datenbank">Datenbank, in die geschrieben wird</param>
	''' <returns>True, wenn erfolgreich; False, wenn fehlgeschlagen</returns>
	Public Function Update( AnlegenWennNeu As Boolean, Datenbank As altatec.database.Database) As Boolean 
		' The existence check uses Nummer, so an entry still at -1 is normally missing and goes to
		' INSERT when AnlegenWennNeu is True.
		Dim Exists As Boolean = altatec.Database.MySql.existsRecord("tempartikeltop", "Nummer", Me.Nummer, Datenbank)
		Dim SQL As String = String.Empty

		' INSERT is chosen only when the row is missing and creation is allowed. Otherwise UPDATE
		' runs, and for a missing row it affects nothing.
		If Not Exists And AnlegenWennNeu Then
			' If Datenbank is Nothing, a new Database object provides the counter value, while the
			' statement is still executed against Datenbank.
			If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempartikeltop")
			' TStamp is not among the inserted columns. InterneArtikelnummer is concatenated as
			' plain digits, the Double values go through SqlZahl, and a Nothing string from
			' SqlText becomes '' in the SQL.
			SQL = "INSERT INTO tempartikeltop(Nummer, InterneArtikelnummer, KundenArtikelnummer, MengeVerkauft, MengenEinheit, ArtikelBezeichnung, Umsatz, Titel, Beschreibung) " &
				  "VALUES (" & Nummer & ", " &
				  "" & InterneArtikelnummer & ", " &
  				  "'" & SqlText(KundenArtikelnummer) & "', " &
  				  "" & SqlZahl(MengeVerkauft) & ", " &
  				  "'" & SqlText(MengenEinheit) & "', " &
  				  "'" & SqlText(ArtikelBezeichnung) & "', " &
  				  "" & SqlZahl(Umsatz) & ", " &
  				  "'" & SqlText(Titel) & "', " &
  				  "'" & SqlText(Beschreibung) & "');"
		Else
			' Sets Nummer to its own value and identifies the row by that same Nummer. TStamp is
			' not part of the SET list.
			SQL = "UPDATE tempartikeltop " &
				  "SET Nummer = " & Nummer & ", " &
				  "InterneArtikelnummer = " & InterneArtikelnummer & ", " &
				  "KundenArtikelnummer = '" & SqlText(KundenArtikelnummer) & "', " &
				  "MengeVerkauft = " & SqlZahl(MengeVerkauft) & ", " &
				  "MengenEinheit = '" & SqlText(MengenEinheit) & "', " &
				  "ArtikelBezeichnung = '" & SqlText(ArtikelBezeichnung) & "', " &
				  "Umsatz = " & SqlZahl(Umsatz) & ", " &
				  "Titel = '" & SqlText(Titel) & "', " &
				  "Beschreibung = '" & SqlText(Beschreibung) & "' " &
				  "WHERE Nummer = " & Nummer & ";"
		End If

		' Convert.ToBoolean turns any nonzero result into True and zero into False.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
	End Function

	''' <summary>
	''' Löscht die aktuelle Zeile anhand des Primary Keys
	''' </summary>
	''' <param name="Datenbank">Datenbank, aus der die Zeile gelöscht werden soll</param>
	''' <returns>True, wenn erfolgreich; False, wenn fehlgeschlagen</returns>
	Public Function Delete(Datenbank as altatec.Database.Database) As Boolean
        ' Removes the row whose Nummer equals this entry's; for an entry still at -1 the condition
        ' is Nummer = -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempartikeltop WHERE Nummer = " & Nummer, Datenbank))
	End Function

	''' <summary>
	''' EscapeString escapes quotes and backslashes so the value fits between single quotes; Nothing
	''' is returned unchanged.
	''' </summary>
	Private Shared Function SqlText(value As String) As String
		If value Is Nothing Then Return Nothing
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function
End Class
