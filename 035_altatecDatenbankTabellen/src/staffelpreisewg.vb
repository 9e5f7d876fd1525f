Imports altatec.Database
''' <summary>
''' Each instance mirrors one row of the staffelpreisewg table: a quantity (Menge), a Warengruppe
''' text and six Double values KdnArt1 to KdnArt6, keyed by Nummer. It follows the same load, save
''' and delete pattern as the other table classes, with SqlZahl added so that Double values are
''' written in SQL syntax.
''' </summary>
Public Class staffelpreisewg
	Inherits altatec.MVVM.EntitieBase
#Region "Constructors"
	''' <summary>
	''' Nummer stays at its -1 default, so Update will fetch a new number for this object if it is
	''' inserted.
	''' </summary>
	Sub New()
	End Sub

	''' <summary>
	''' Assigns the backing fields without going through the properties, so constructing an object
	''' raises no PropertyChanged events.
	''' </summary>
	Sub New(nummer As Int64, menge As Double, warengruppe As String, kdnart1 As Double, kdnart2 As Double, kdnart3 As Double, kdnart4 As Double, kdnart5 As Double, kdnart6 As Double, tstamp As System.DateTime)
	Me._Nummer = nummer
	Me._Menge = menge
	Me._Warengruppe = warengruppe
	Me._KdnArt1 = kdnart1
	Me._KdnArt2 = kdnart2
	Me._KdnArt3 = kdnart3
	Me._KdnArt4 = kdnart4
	Me._KdnArt5 = kdnart5
	Me._KdnArt6 = kdnart6
	Me._TStamp = tstamp
	End Sub
#End Region

#Region "Variables"
	''' <summary>
	''' The -1 sentinel is what Update tests before asking ZählerID for a number.
	''' </summary>
	Private _Nummer As Int64 = -1
	Private _Menge As Double
	Private _Warengruppe As String
	Private _KdnArt1 As Double
	Private _KdnArt2 As Double
	Private _KdnArt3 As Double
	Private _KdnArt4 As Double
	Private _KdnArt5 As Double
	Private _KdnArt6 As Double
	Private _TStamp As System.DateTime
#End Region
#Region "Properties"
	Public Property Nummer As Int64
		Get
			Return Me._Nummer 
		End Get 
		Set(value As Int64)
			Me._Nummer = value
			Me.NotifyPropertyChanged("Nummer")
			
		End Set 
	End Property
	Public Property Menge As Double
		Get
			Return Me._Menge 
		End Get 
		Set(value As Double)
			' Like every setter here, this notifies on each assignment regardless of whether the
			' value changed.
			Me._Menge = value
			Me.NotifyPropertyChanged("Menge")
			
		End Set 
	End Property
	Public Property Warengruppe As String
		Get
			Return Me._Warengruppe 
		End Get 
		Set(value As String)
			Me._Warengruppe = value
			Me.NotifyPropertyChanged("Warengruppe")
			
		End Set 
	End Property
	Public Property KdnArt1 As Double
		Get
			Return Me._KdnArt1 
		End Get 
		Set(value As Double)
			Me._KdnArt1 = value
			Me.NotifyPropertyChanged("KdnArt1")
			
		End Set 
	End Property
	Public Property KdnArt2 As Double
		Get
			Return Me._KdnArt2 
		End Get 
		Set(value As Double)
			Me._KdnArt2 = value
			Me.NotifyPropertyChanged("KdnArt2")
			
		End Set 
	End Property
	Public Property KdnArt3 As Double
		Get
			Return Me._KdnArt3 
		End Get 
		Set(value As Double)
			Me._KdnArt3 = value
			Me.NotifyPropertyChanged("KdnArt3")
			
		End Set 
	End Property
	Public Property KdnArt4 As Double
		Get
			Return Me._KdnArt4 
		End Get 
		Set(value As Double)
			Me._KdnArt4 = value
			Me.NotifyPropertyChanged("KdnArt4")
			
		End Set 
	End Property
	Public Property KdnArt5 As Double
		Get
			Return Me._KdnArt5 
		End Get 
		Set(value As Double)
			Me._KdnArt5 = value
			Me.NotifyPropertyChanged("KdnArt5")
			
		End Set 
	End Property
	Public Property KdnArt6 As Double
		Get
			Return Me._KdnArt6 
		End Get 
		Set(value As Double)
			Me._KdnArt6 = value
			Me.NotifyPropertyChanged("KdnArt6")
			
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

	''' <summary>Funktion zur Abfrage der Collecion von staffelpreisewg Objekten.</summary>
	Public Function Getstaffelpreisewg(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of staffelpreisewg)
		Dim staffelpreisewgs As New System.Collections.ObjectModel.ObservableCollection(Of staffelpreisewg)
		altatecClient.Init(Nothing)

		Dim sabfrage As String = String.Empty
		' The table prefix is removed only after upper-casing, which is why it is matched as
		' "STAFFELPREISEWG.". For example, "staffelpreisewg.Menge,KdnArt2" splits into "MENGE" and
		' "KDNART2".
		Dim FeldArray As String() = Split(sFelder.ToUpper.Replace("STAFFELPREISEWG.", ""), ",")
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sabfrage = "SELECT * FROM staffelpreisewg;"
			Else
				sabfrage = String.Format("SELECT * FROM staffelpreisewg WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sabfrage = String.Format("SELECT {0} FROM staffelpreisewg;", sFelder)
			Else
				sabfrage = String.Format("SELECT {0} FROM staffelpreisewg WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If
	
		If WhereBediengung = String.Empty Then
			sabfrage = String.Format("SELECT {0} FROM staffelpreisewg;", sFelder)
		Else
			sabfrage = String.Format("SELECT {0} FROM staffelpreisewg WHERE {1}; ", sFelder, WhereBediengung)
		End If
		Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sabfrage, Datenbank)

			' An empty result skips the loop and returns an empty collection.
			If container.Reader.HasRows Then
				Do While container.Reader.Read
					Dim staffelpreiseg As New staffelpreisewg
					' The "*" branch tests nulls by position 0 to 9, so it depends on the table
					' order Nummer, Menge, Warengruppe, KdnArt1 to KdnArt6, TStamp. If columns
					' were reordered, the null checks would test different columns than the ones
					' being read by name.
					If sFelder = "*" Then
						If Not container.Reader.IsDBNull(0) Then
							staffelpreiseg.Nummer = CType(container.Reader.Item("Nummer"), Int64)
						End If
						If Not container.Reader.IsDBNull(1) Then
							' CType converts whatever numeric type the column delivers into a
							' Double.
							staffelpreiseg.Menge = CType(container.Reader.Item("Menge"), Double)
						End If
						If Not container.Reader.IsDBNull(2) Then
							staffelpreiseg.Warengruppe = container.Reader.Item("Warengruppe").ToString
						End If
						If Not container.Reader.IsDBNull(3) Then
							staffelpreiseg.KdnArt1 = CType(container.Reader.Item("KdnArt1"), Double)
						End If
						If Not container.Reader.IsDBNull(4) Then
							staffelpreiseg.KdnArt2 = CType(container.Reader.Item("KdnArt2"), Double)
						End If
						If Not container.Reader.IsDBNull(5) Then
							staffelpreiseg.KdnArt3 = CType(container.Reader.Item("KdnArt3"), Double)
						End If
						If Not container.Reader.IsDBNull(6) Then
							staffelpreiseg.KdnArt4 = CType(container.Reader.Item("KdnArt4"), Double)
						End If
						If Not container.Reader.IsDBNull(7) Then
							staffelpreiseg.KdnArt5 = CType(container.Reader.Item("KdnArt5"), Double)
						End If
						If Not container.Reader.IsDBNull(8) Then
							staffelpreiseg.KdnArt6 = CType(container.Reader.Item("KdnArt6"), Double)
						End If
						If Not container.Reader.IsDBNull(9) Then
							staffelpreiseg.TStamp = container.Reader.GetDateTime("TStamp")
						End If
					Else
						' With a field list, null checks use GetOrdinal by name, so column order
						' does not matter. A column named twice is simply read twice, and unknown
						' names are ignored.
						For Each feld As String In FeldArray
							Select Case feld.Trim
								Case "NUMMER"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
										staffelpreiseg.Nummer = CType(container.Reader.Item("Nummer"), Int64)
									End If
								Case "MENGE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Menge")) Then
										staffelpreiseg.Menge = CType(container.Reader.Item("Menge"), Double)
									End If
								Case "WARENGRUPPE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe")) Then
										staffelpreiseg.Warengruppe = container.Reader.Item("Warengruppe").ToString
									End If
								Case "KDNART1"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnArt1")) Then
										staffelpreiseg.KdnArt1 = CType(container.Reader.Item("KdnArt1"), Double)
									End If
								Case "KDNART2"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnArt2")) Then
										staffelpreiseg.KdnArt2 = CType(container.Reader.Item("KdnArt2"), Double)
									End If
								Case "KDNART3"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnArt3")) Then
										staffelpreiseg.KdnArt3 = CType(container.Reader.Item("KdnArt3"), Double)
									End If
								Case "KDNART4"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnArt4")) Then
										staffelpreiseg.KdnArt4 = CType(container.Reader.Item("KdnArt4"), Double)
									End If
								Case "KDNART5"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnArt5")) Then
										staffelpreiseg.KdnArt5 = CType(container.Reader.Item("KdnArt5"), Double)
									End If
								Case "KDNART6"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnArt6")) Then
										staffelpreiseg.KdnArt6 = CType(container.Reader.Item("KdnArt6"), Double)
									End If
								Case "TSTAMP"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
										staffelpreiseg.TStamp = container.Reader.GetDateTime("TStamp")
									End If
							End Select
						Next
					End If 
					' Each object keeps the Database it was loaded from.
					staffelpreiseg.Database = Datenbank
					staffelpreisewgs.Add(staffelpreiseg)
				Loop
			End If
		End Using
		Return staffelpreisewgs
	End Function
	
	''' <summary>Funktion zum speichern in die Datenbank.</summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		Dim existNummer As Boolean = altatec.Database.MySql.existsRecord("staffelpreisewg", "Nummer", Me.Nummer, Datenbank)
		Dim sQuery As String = String.Empty
		' Creation happens only when no row with this Nummer exists and AnlegenWennNeu is True.
		' Otherwise the UPDATE below runs and, for a missing row, changes nothing.
		If existNummer = False And AnlegenWennNeu = True Then
			' A Nummer already set by the caller is kept even for a new row; only -1 is replaced
			' with a value from ZählerID. If Datenbank is Nothing, a fresh Database object is used
			' for that call.
			If Me.Nummer = -1 Then
				Dim DB As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
				Me.Nummer = DB.ZählerID("staffelpreisewg")
			End If
			' Numbers go unquoted through SqlZahl and Warengruppe goes quoted through SqlText.
			' TStamp is left out of both INSERT and UPDATE.
			sQuery = "INSERT INTO staffelpreisewg(Nummer, Menge, Warengruppe, KdnArt1, KdnArt2, KdnArt3, KdnArt4, KdnArt5, KdnArt6) VALUES (" & Nummer & ", " & SqlZahl(Menge) & ", '" & SqlText(Warengruppe) & "', " & SqlZahl(KdnArt1) & ", " & SqlZahl(KdnArt2) & ", " & SqlZahl(KdnArt3) & ", " & SqlZahl(KdnArt4) & ", " & SqlZahl(KdnArt5) & ", " & SqlZahl(KdnArt6) & ");"
		Else
			' Nummer is set to its own value, and the row is located by that same value in WHERE.
			sQuery = "UPDATE staffelpreisewg SET Nummer = " & Nummer & ", Menge = " & SqlZahl(Menge) & ", Warengruppe = '" & SqlText(Warengruppe) & "', KdnArt1 = " & SqlZahl(KdnArt1) & ", KdnArt2 = " & SqlZahl(KdnArt2) & ", KdnArt3 = " & SqlZahl(KdnArt3) & ", KdnArt4 = " & SqlZahl(KdnArt4) & ", KdnArt5 = " & SqlZahl(KdnArt5) & ", KdnArt6 = " & SqlZahl(KdnArt6) & " WHERE Nummer = " & Nummer & ";"
		End If 
		' A numeric result of 0 becomes False under CType; any other number becomes True.
		Return CType(altatec.Database.MySql.ExecuteNonQuery(sQuery, Datenbank), Boolean)
	End Function

	''' <summary>Funktion zum Löschen des Objekts aus der Datenbank.</summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		' The row is selected by Nummer alone; an unsaved object with Nummer -1 targets Nummer =
		' -1.
		Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM staffelpreisewg WHERE Nummer = " & Nummer, Datenbank), Boolean)
	End Function

	''' <summary>Maskiert Text für die Verwendung in einer SQL-Zeichenkette.</summary>
	Private Shared Function SqlText(value As String) As String
		' Doubles backslashes first and then single quotes, so a text such as 5'A\B becomes
		' 5''A\\B.
		Return Replace(Replace(value, "\", "\\"), "'", "''")
	End Function

	''' <summary>Formatiert eine Zahl mit Punkt als Dezimaltrenner für SQL.</summary>
	Private Shared Function SqlZahl(value As Double) As String
		' Invariant culture always uses a dot as the decimal separator. Under a German culture,
		' 1234.5 would print as "1234,5", and that comma would split the value inside the
		' comma-separated VALUES and SET lists.
		Return value.ToString(Globalization.CultureInfo.InvariantCulture)
	End Function

#End Region
End Class
