Imports altatec.Database


''' <summary>
''' Holds one row of the telefonexport table. Gettelefonexport reads rows into new instances, and
''' Update and Delete write the current instance back, using Nummer as the key.
''' </summary>
Public Class telefonexport
	Inherits altatec.MVVM.EntitieBase

	Public Sub New
	End Sub

	''' <summary>
	''' Assigns the backing fields directly, so unlike the property setters no change notification
	''' is raised while the object is being built.
	''' </summary>
	Public Sub new(nummer as long, name as string, tnummer as string, tstamp as DateTime, mnummer as string, ptnummer as string, pmnummer as string) 
		_Nummer = nummer 
		_Name = name 
		_TNummer = tnummer 
		_TStamp = tstamp 
		_MNummer = mnummer 
		_PTNummer = ptnummer 
		_PMNummer = pmnummer 
	End Sub

	''' <summary>
	''' -1 marks an entry without a key; Update replaces it with a fresh counter value before
	''' inserting.
	''' </summary>
	Private _Nummer as long = -1
	Public Property Nummer as long
		Get
			Return _Nummer
		End Get
		Set(value as long)
			' Each setter stores the value first and then notifies with the exact property name,
			' so a bound view reading the property sees the new value.
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Private _Name as string
	Public Property Name as string
		Get
			Return _Name
		End Get
		Set(value as string)
			_Name = value
			NotifyPropertyChanged("Name")
		End Set
	End Property

	Private _TNummer as string
	Public Property TNummer as string
		Get
			Return _TNummer
		End Get
		Set(value as string)
			_TNummer = value
			NotifyPropertyChanged("TNummer")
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

	Private _MNummer as string
	Public Property MNummer as string
		Get
			Return _MNummer
		End Get
		Set(value as string)
			_MNummer = value
			NotifyPropertyChanged("MNummer")
		End Set
	End Property

	Private _PTNummer as string
	Public Property PTNummer as string
		Get
			Return _PTNummer
		End Get
		Set(value as string)
			_PTNummer = value
			NotifyPropertyChanged("PTNummer")
		End Set
	End Property

	Private _PMNummer as string
	Public Property PMNummer as string
		Get
			Return _PMNummer
		End Get
		Set(value as string)
			_PMNummer = value
			NotifyPropertyChanged("PMNummer")
		End Set
	End Property


	''' <summary>
	''' Gibt eine Liste der Einträge aus dieser Tabelle zurück. 
	''' </summary>
	''' <param name="sFelder">Felder, die benötigt werden. Bsp.: "*", "Nummer", "Nummer, Name"</param>
	''' <param name="WhereBediengung">Bedingungen für die Datenbank</param>
	''' <param name="Datenbank">Datenbank, aus der die Daten geladen werden sollen.</param>
	''' <returns>Liste der Einträge, die auf die angegebene Bedingung zutreffen</returns>
	Public Function Gettelefonexport( sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of telefonexport)
		' Gettelefonexport leaves Me unchanged and fills a new list with new instances.
		Dim liste As New ObjectModel.ObservableCollection(Of telefonexport)
		altatecClient.Init(Nothing)

		Dim sSQL As String = String.Empty
		' Uppercases the field list, removes the table prefix and splits on commas. For example,
		' "telefonexport.Nummer, Name" becomes "NUMMER" and " NAME"; the leading space is trimmed
		' later when matching.
		Dim arrFelder as String() = Split(sFelder.ToUpper.Replace("TELEFONEXPORT.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM telefonexport;"
            Else
                sSQL = String.Format("SELECT * FROM telefonexport WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM telefonexport;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM telefonexport WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

		' This block produces the statement that is executed. With sFelder "*" and an empty
		' condition it gives "SELECT * FROM telefonexport;". The condition is inserted verbatim,
		' so it must already be valid SQL.
		If WhereBediengung = String.Empty Then
			sSQL = String.Format("SELECT {0} FROM telefonexport;", sFelder)
		Else
			sSQL = String.Format("SELECT {0} FROM telefonexport WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container and its reader after the last row, and also when
		' an exception leaves the loop.
		Using db As altatec.database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
			If db.Reader.HasRows Then
				While db.Reader.Read
					Dim item as new telefonexport
                    ' Only the exact string "*" takes this branch. Any other value, even " * ",
                    ' goes through the field list, where "*" matches no Case and the item keeps
                    ' its defaults.
                    If sFelder = "*" Then
                        ' Null checks use positions 0 to 6 while values are read by name, so this
                        ' depends on the table's column order being Nummer, Name, TNummer, TStamp,
                        ' MNummer, PTNummer, PMNummer.
                        If Not db.Reader.IsDBNull(0) Then item.Nummer = CLng(db.Reader("Nummer"))
						If Not db.Reader.IsDBNull(1) Then item.Name = db.Reader("Name").ToString
						If Not db.Reader.IsDBNull(2) Then item.TNummer = db.Reader("TNummer").ToString
						If Not db.Reader.IsDBNull(3) Then item.TStamp = db.Reader.GetDateTime("TStamp")
						If Not db.Reader.IsDBNull(4) Then item.MNummer = db.Reader("MNummer").ToString
						If Not db.Reader.IsDBNull(5) Then item.PTNummer = db.Reader("PTNummer").ToString
						If Not db.Reader.IsDBNull(6) Then item.PMNummer = db.Reader("PMNummer").ToString
					Else
						' Only names matching a Case are copied and unknown names are skipped. A
						' matching name that is absent from the result, for example because of an
						' alias, makes GetOrdinal throw.
						For Each Feld As String in arrFelder
							Select case Feld.Trim()
								Case "NUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Nummer")) Then item.Nummer = CLng(db.Reader("Nummer"))
								Case "NAME"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Name")) Then item.Name = db.Reader("Name").ToString
								Case "TNUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TNummer")) Then item.TNummer = db.Reader("TNummer").ToString
								Case "TSTAMP"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TStamp")) Then item.TStamp = db.Reader.GetDateTime("TStamp")
								Case "MNUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("MNummer")) Then item.MNummer = db.Reader("MNummer").ToString
								Case "PTNUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("PTNummer")) Then item.PTNummer = db.Reader("PTNummer").ToString
								Case "PMNUMMER"
									If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("PMNummer")) Then item.PMNummer = db.Reader("PMNummer").ToString
							End Select
						Next
					End If

					' Each item keeps the Datenbank it was read from. If no row matches, the
					' returned list is empty rather than Nothing.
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
		' Existence is checked by Nummer, so an entry still at -1 is normally not found and takes
		' the insert path when AnlegenWennNeu is True.
		Dim Exists As Boolean = altatec.Database.MySql.existsRecord("telefonexport", "Nummer", Me.Nummer, Datenbank)
		Dim SQL As String = String.Empty

		' If the row exists, or AnlegenWennNeu is False, the UPDATE branch runs; for a row that
		' does not exist it matches nothing.
		If Not Exists And AnlegenWennNeu Then
			' If Datenbank is Nothing, a new Database object supplies the counter, but the
			' statement is still executed with Datenbank.
			If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("telefonexport")
			' TStamp is not among the inserted columns. A Nothing returned by SqlText concatenates
			' as an empty string, so a null Name is written as ''.
			SQL = "INSERT INTO telefonexport(Nummer, Name, TNummer, MNummer, PTNummer, PMNummer) " &
				  "VALUES (" & Nummer & ", " &
				  "'" & SqlText(Name) & "', " &
				  "'" & SqlText(TNummer) & "', " &
  				  "'" & SqlText(MNummer) & "', " &
  				  "'" & SqlText(PTNummer) & "', " &
  				  "'" & SqlText(PMNummer) & "');"
		Else
			SQL = "UPDATE telefonexport " &
				  "SET Nummer = " & Nummer & ", " &
				  "Name = '" & SqlText(Name) & "', " &
				  "TNummer = '" & SqlText(TNummer) & "', " &
				  "MNummer = '" & SqlText(MNummer) & "', " &
				  "PTNummer = '" & SqlText(PTNummer) & "', " &
				  "PMNummer = '" & SqlText(PMNummer) & "' " &
				  "WHERE Nummer = " & Nummer & ";"
		End If

		' Convert.ToBoolean gives True for any nonzero result and False for zero.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
	End Function

	''' <summary>
	''' Löscht die aktuelle Zeile anhand des Primary Keys
	''' </summary>
	''' <param name="Datenbank">Datenbank, aus der die Zeile gelöscht werden soll</param>
	''' <returns>True, wenn erfolgreich; False, wenn fehlgeschlagen</returns>
	Public Function Delete(Datenbank as altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone; an unsaved entry still at -1 targets Nummer = -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM telefonexport WHERE Nummer = " & Nummer, Datenbank))
	End Function

	''' <summary>
	''' MySqlHelper.EscapeString escapes quotes and backslashes so the text fits inside single
	''' quotes. Nothing is passed through unchanged.
	''' </summary>
	Private Shared Function SqlText(value As String) As String
		If value Is Nothing Then Return Nothing
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function
End Class
