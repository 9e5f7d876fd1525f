Option Strict On
Option Explicit On
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

''' <summary>
''' Entity for one row of the programmzuordnung table. Each property setter raises a change
''' notification through the base class. Instances loaded by Getprogrammzuordnung also keep the
''' Database they came from.
''' </summary>
Public Class programmzuordnung
    Inherits MVVM.EntitieBase

	''' <summary>
	''' -1 marks a record that has no number yet. Update swaps it for a counter value before it
	''' builds the INSERT.
	''' </summary>
	Private _Nummer As Int64 = -1
	Private _ProgrammName As String
	Private _Programmendung As String
	Private _ComputerName As String
	Private _TStamp As DateTime

	Public Sub New()
	End Sub
	''' <summary>
	''' Writes the backing fields directly, so building an instance raises no change notifications.
	''' </summary>
	Public Sub New(nummer As Int64, programmname As String, programmendung As String, computername As String, tstamp As DateTime)
		_Nummer = nummer
		_ProgrammName = programmname
		_Programmendung = programmendung
		_ComputerName = computername
		_TStamp = tstamp
	End Sub

	Public Property Nummer As Int64
		Get
			Return _Nummer
		End Get
		Set(value As Int64)
			_Nummer = value
			Me.NotifyPropertyChanged("Nummer")
		End Set
	End Property
	Public Property ProgrammName As String
		Get
			Return _ProgrammName
		End Get
		Set(value As String)
			_ProgrammName = value
			Me.NotifyPropertyChanged("ProgrammName")
		End Set
	End Property
	Public Property Programmendung As String
		Get
			Return _Programmendung
		End Get
		Set(value As String)
			_Programmendung = value
			Me.NotifyPropertyChanged("Programmendung")
		End Set
	End Property
	Public Property ComputerName As String
		Get
			Return _ComputerName
		End Get
		Set(value As String)
			_ComputerName = value
			Me.NotifyPropertyChanged("ComputerName")
		End Set
	End Property
	Public Property TStamp As DateTime
		Get
			Return _TStamp
		End Get
		Set(value As DateTime)
			_TStamp = value
			Me.NotifyPropertyChanged("TStamp")
		End Set
	End Property


	''' <summary>
	''' Builds a SELECT from a comma-separated field list and an optional WHERE text, both placed
	''' into the query as given. It reads each returned row into a new programmzuordnung and returns
	''' them all. If no rows match, the result is an empty collection, not Nothing.
	''' </summary>
	Public Function Getprogrammzuordnung(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of programmzuordnung)
		Dim Ergebnis As ObservableCollection(Of programmzuordnung) = New ObservableCollection(Of programmzuordnung)
		altatecClient.Init(Nothing)
		Dim select_query As String = String.Empty


		' Holds the upper-cased field names with any "programmzuordnung." prefix removed, used to
		' map reader columns back to properties. For example, "programmzuordnung.Nummer,
		' ComputerName" gives "NUMMER" and " COMPUTERNAME", and the loop below trims the space.
		Dim languages() As String = Split(sFelder.ToUpper.Replace("PROGRAMMZUORDNUNG.", ""), ",")
			If sFelder = "*" Then
				If WhereBediengung = String.Empty Then
					select_query = "SELECT * FROM programmzuordnung;"
				Else
					select_query = String.Format("SELECT * FROM programmzuordnung WHERE {0}; ", WhereBediengung)
				End If
			Else
				If WhereBediengung = String.Empty Then
					select_query = String.Format("SELECT {0} FROM programmzuordnung;", sFelder)
				Else
					select_query = String.Format("SELECT {0} FROM programmzuordnung WHERE {1}; ", sFelder, WhereBediengung)
				End If

			End If


		If WhereBediengung = String.Empty Then
			select_query = String.Format("SELECT {0} FROM programmzuordnung;", sFelder)
		Else
			select_query = String.Format("SELECT {0} FROM programmzuordnung WHERE {1}; ", sFelder, WhereBediengung)
		End If


		Using mgr As DisposableContainer = altatec.Database.MySql.GetContainer(select_query, Datenbank)
			If mgr.Reader.HasRows Then
				Do While mgr.Reader.Read

					Dim Tmp As New programmzuordnung
					' For "*" the columns are checked by position 0 to 4, so the table's column
					' order must be Nummer, ProgrammName, Programmendung, ComputerName, TStamp.
					If sFelder = "*" Then
						If Not mgr.Reader.IsDBNull(0) Then Tmp.Nummer = CType(mgr.Reader("Nummer"), Int64)
						If Not mgr.Reader.IsDBNull(1) Then Tmp.ProgrammName = mgr.Reader("ProgrammName").ToString
						If Not mgr.Reader.IsDBNull(2) Then Tmp.Programmendung = mgr.Reader("Programmendung").ToString
						If Not mgr.Reader.IsDBNull(3) Then Tmp.ComputerName = mgr.Reader("ComputerName").ToString
						If Not mgr.Reader.IsDBNull(4) Then Tmp.TStamp = mgr.Reader.GetDateTime("TStamp")
										Else
											' Reads only the requested fields and ignores names it
											' does not know. A NULL column leaves the property at
											' its default, so Nummer stays -1.
											For Each Feld As String In languages
												Select Case Feld.Trim
													Case "NUMMER"
														If mgr.Reader.IsDBNull(mgr.Reader.GetOrdinal("Nummer")) Then Continue For
														Tmp.Nummer = CType(mgr.Reader("Nummer"), Int64)
													Case "PROGRAMMNAME"
														If mgr.Reader.IsDBNull(mgr.Reader.GetOrdinal("ProgrammName")) Then Continue For
														Tmp.ProgrammName = mgr.Reader("ProgrammName").ToString
													Case "PROGRAMMENDUNG"
														If mgr.Reader.IsDBNull(mgr.Reader.GetOrdinal("Programmendung")) Then Continue For
														Tmp.Programmendung = mgr.Reader("Programmendung").ToString
													Case "COMPUTERNAME"
														If mgr.Reader.IsDBNull(mgr.Reader.GetOrdinal("ComputerName")) Then Continue For
														Tmp.ComputerName = mgr.Reader("ComputerName").ToString
													Case "TSTAMP"
														If Not mgr.Reader.IsDBNull(mgr.Reader.GetOrdinal("TStamp")) Then Tmp.TStamp = mgr.Reader.GetDateTime("TStamp")
												End Select
											Next
									End If
					' Keeps the source database on the row.
					Tmp.Database = Datenbank
					Ergebnis.Add(Tmp)
				Loop
			End If
		End Using
		Return Ergebnis
	End Function

	''' <summary>
	''' If no record with this Nummer exists and AnlegenWennNeu is True, it inserts the row. In
	''' every other case it issues an UPDATE keyed by Nummer. TStamp is in neither statement.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		Dim Existiert As Boolean = altatec.Database.MySql.existsRecord("programmzuordnung", "Nummer", Nummer, Datenbank)

	Dim update_query As String = String.Empty
	If Not Existiert And AnlegenWennNeu Then
		' Takes a new number from the table counter, and uses a default Database when Datenbank is
		' Nothing.
		If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("programmzuordnung")
		update_query = "INSERT INTO programmzuordnung(Nummer, ProgrammName, Programmendung, ComputerName) VALUES (" & Nummer & ", " & "'" & EscapeSql(ProgrammName) & "', " & "'" & EscapeSql(Programmendung) & "', " & "'" & EscapeSql(ComputerName) & "');"
	Else
		update_query = "UPDATE programmzuordnung " & _
				"SET Nummer = " & Nummer & _
				", ProgrammName = " & "'" & EscapeSql(ProgrammName) & "'" & _
				", Programmendung = " & "'" & EscapeSql(Programmendung) & "'" & _
				", ComputerName = " & "'" & EscapeSql(ComputerName) & "'" & _
				" WHERE Nummer = " & Nummer & ";"
End If
	' Convert.ToBoolean turns a result of 0 into False and any other number into True.
	Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(update_query, Datenbank))
	End Function

	''' <summary>
	''' Deletes by the current Nummer. The result is True when the execution result is nonzero.
	''' </summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
			Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM programmzuordnung WHERE Nummer = " & Nummer, Datenbank))
	End Function

	''' <summary>
	''' Returns an empty string for Nothing, so the quoted SQL literal becomes '' and not a broken
	''' string.
	''' </summary>
	Private Shared Function EscapeSql(value As String) As String
		If value Is Nothing Then Return String.Empty
		Return MySqlHelper.EscapeString(value)
	End Function

End Class
