Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM


Public Class kassepos
    Inherits altatec.MVVM.EntitieBase


	#Region "Variablen"

		''' <summary>
		''' Holds -1 until a key is assigned. Update treats -1 as "no number yet" and fetches one
		''' from ZählerID before inserting, so a new entity keeps this value until it is saved.
		''' </summary>
		Private _Nummer As Int64 = -1
		Private _KassenNummer As Int64
		Private _Bemerkung As String
		Private _Gegenkonto As String
		Private _MwSt As String
		Private _Projektnummer As String
		Private _Kost1 As String
		Private _Kost2 As String
		Private _Zahlart As String
		Private _Computername As String
		Private _Angelegt_VON As String
		''' <summary>
		''' A date that is never filled stays at Date.MinValue, and Update still passes that value
		''' to SqlDatum.
		''' </summary>
		Private _Angelegt_AM As Date
		Private _Netto As Double
		Private _Brutto As Double
		Private _NettoFW As Double
		Private _BruttoFW As Double
		Private _TStamp As Date

	#End Region

	#Region "Konstruktor"

	''' <summary>
	''' Getkassepos creates one instance per row with this constructor. Each field keeps its default
	''' until the reader fills it, so a NULL or unselected column leaves Nummer at -1, strings at
	''' Nothing, numbers at 0 and dates at Date.MinValue.
	''' </summary>
	Public Sub New()
	End Sub


	''' <summary>
	''' Assigns the backing fields directly, so unlike the property setters it raises no
	''' NotifyPropertyChanged events.
	''' </summary>
	Public Sub New(ByVal [nummer] As Int64, ByVal [kassennummer] As Int64, ByVal [bemerkung] As String, ByVal [gegenkonto] As String, ByVal [mwst] As String, ByVal [projektnummer] As String, ByVal [kost1] As String, ByVal [kost2] As String, ByVal [zahlart] As String, ByVal [computername] As String, ByVal [angelegt_von] As String, ByVal [angelegt_am] As Date, ByVal [netto] As Double, ByVal [brutto] As Double, ByVal [nettofw] As Double, ByVal [bruttofw] As Double, ByVal [tstamp] As Date)
			_Nummer = [nummer]
			_KassenNummer = [kassennummer]
			_Bemerkung = [bemerkung]
			_Gegenkonto = [gegenkonto]
			_MwSt = [mwst]
			_Projektnummer = [projektnummer]
			_Kost1 = [kost1]
			_Kost2 = [kost2]
			_Zahlart = [zahlart]
			_Computername = [computername]
			_Angelegt_VON = [angelegt_von]
			_Angelegt_AM = [angelegt_am]
			_Netto = [netto]
			_Brutto = [brutto]
			_NettoFW = [nettofw]
			_BruttoFW = [bruttofw]
			_TStamp = [tstamp]
	End Sub
	#End Region

	#Region "Properties"

		''' <summary>
		''' This is the key that existsRecord uses to choose between INSERT and UPDATE, and that
		''' Update and Delete use in their WHERE clauses.
		''' </summary>
		Public Property Nummer As Int64
		   Get
			   Return _Nummer
		   End Get
		   Set(ByVal value As Int64)
   			   _Nummer = value
		       ' Every setter notifies with its own property name and does not compare with the
		       ' old value, so assigning the same value still raises the event. The string must
		       ' match the property name for bindings to refresh.
		       NotifyPropertyChanged("Nummer")

		   End Set
		End Property

		Public Property KassenNummer As Int64
		   Get
			   Return _KassenNummer
		   End Get
		   Set(ByVal value As Int64)
   			   _KassenNummer = value
		       NotifyPropertyChanged("KassenNummer")

		   End Set
		End Property

		Public Property Bemerkung As String
		   Get
			   Return _Bemerkung
		   End Get
		   Set(ByVal value As String)
   			   _Bemerkung = value
		       NotifyPropertyChanged("Bemerkung")

		   End Set
		End Property

		Public Property Gegenkonto As String
		   Get
			   Return _Gegenkonto
		   End Get
		   Set(ByVal value As String)
   			   _Gegenkonto = value
		       NotifyPropertyChanged("Gegenkonto")

		   End Set
		End Property

		Public Property MwSt As String
		   Get
			   Return _MwSt
		   End Get
		   Set(ByVal value As String)
   			   _MwSt = value
		       NotifyPropertyChanged("MwSt")

		   End Set
		End Property

		Public Property Projektnummer As String
		   Get
			   Return _Projektnummer
		   End Get
		   Set(ByVal value As String)
   			   _Projektnummer = value
		       NotifyPropertyChanged("Projektnummer")

		   End Set
		End Property

		Public Property Kost1 As String
		   Get
			   Return _Kost1
		   End Get
		   Set(ByVal value As String)
   			   _Kost1 = value
		       NotifyPropertyChanged("Kost1")

		   End Set
		End Property

		Public Property Kost2 As String
		   Get
			   Return _Kost2
		   End Get
		   Set(ByVal value As String)
   			   _Kost2 = value
		       NotifyPropertyChanged("Kost2")

		   End Set
		End Property

		Public Property Zahlart As String
		   Get
			   Return _Zahlart
		   End Get
		   Set(ByVal value As String)
   			   _Zahlart = value
		       NotifyPropertyChanged("Zahlart")

		   End Set
		End Property

		Public Property Computername As String
		   Get
			   Return _Computername
		   End Get
		   Set(ByVal value As String)
   			   _Computername = value
		       NotifyPropertyChanged("Computername")

		   End Set
		End Property

		Public Property Angelegt_VON As String
		   Get
			   Return _Angelegt_VON
		   End Get
		   Set(ByVal value As String)
   			   _Angelegt_VON = value
		       NotifyPropertyChanged("Angelegt_VON")

		   End Set
		End Property

		Public Property Angelegt_AM As Date
		   Get
			   Return _Angelegt_AM
		   End Get
		   Set(ByVal value As Date)
   			   _Angelegt_AM = value
		       NotifyPropertyChanged("Angelegt_AM")

		   End Set
		End Property

		Public Property Netto As Double
		   Get
			   Return _Netto
		   End Get
		   Set(ByVal value As Double)
   			   _Netto = value
		       NotifyPropertyChanged("Netto")

		   End Set
		End Property

		Public Property Brutto As Double
		   Get
			   Return _Brutto
		   End Get
		   Set(ByVal value As Double)
   			   _Brutto = value
		       NotifyPropertyChanged("Brutto")

		   End Set
		End Property

		Public Property NettoFW As Double
		   Get
			   Return _NettoFW
		   End Get
		   Set(ByVal value As Double)
   			   _NettoFW = value
		       NotifyPropertyChanged("NettoFW")

		   End Set
		End Property

		Public Property BruttoFW As Double
		   Get
			   Return _BruttoFW
		   End Get
		   Set(ByVal value As Double)
   			   _BruttoFW = value
		       NotifyPropertyChanged("BruttoFW")

		   End Set
		End Property

		''' <summary>
		''' Filled only when reading. Neither the INSERT nor the UPDATE built in Update writes this
		''' column, so changes to this property are not stored.
		''' </summary>
		Public Property TStamp As Date
		   Get
			   Return _TStamp
		   End Get
		   Set(ByVal value As Date)
   			   _TStamp = value
		       NotifyPropertyChanged("TStamp")

		   End Set
		End Property

	#End Region


    ''' <summary>
    ''' Mit dieser Funktion lassen sich ALLE Datensätze aus der kassepos-Tabelle abrufen.
    ''' Die zurückgegebene ObservableCollection vom Typ kassepos vereinfacht das Databinding z.B. für die Anzeige im Grid.
    ''' </summary>
    ''' <param name="sFelder">Die zurückzugebenden Felder, wenn alle ("SELECT * FROM..."), dann können entweder "*" oder alle einzeln aufgezählt werden, die Syntax ist identisch zum SELECT-Statement der MySQL-Datenbank.</param>
    ''' <param name="WhereBediengung">Eine gültige WHERE-Bedingung. Diese entspricht dem WHERE-Statement der MySQL-Datenbank.</param>
    ''' <param name="Datenbank">Die Datenbank von der Daten abgerufen werden.</param>
    ''' <returns>ObservableCollection mit den kassepos</returns>
    Function Getkassepos(ByVal sFelder As String,
                        ByVal WhereBediengung As String,
                        ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of kassepos)

		' A new collection is filled in the order the rows arrive. If the query returns no rows,
		' it is returned empty, never Nothing.
		Dim alleTabellen As New ObservableCollection(Of kassepos)
		altatecClient.Init(Nothing)

		Dim SQL As String = String.Empty
		' sFelder must not be Nothing, since ToUpper is called on it. Upper-casing first lets the
		' table prefix be removed whatever its spelling: "kassepos.Nummer, Netto" becomes "NUMMER"
		' and " NETTO", and the Trim in the loop makes them match the Case labels.
		Dim sFelderListe() As String = Split(sFelder.ToUpper.Replace("KASSEPOS.", ""), ",")

        ' Under VB string comparison Nothing equals String.Empty, so both Nothing and "" in
        ' WhereBediengung produce a query without WHERE.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM kassepos;"
            Else
                SQL = String.Format("SELECT * FROM kassepos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM kassepos;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM kassepos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Both arguments are inserted into the statement unchanged, so they must already be valid
        ' MySQL. For example, sFelder "Nummer, Netto" with WhereBediengung "KassenNummer = 3"
        ' gives SELECT Nummer, Netto FROM kassepos WHERE KassenNummer = 3;.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM kassepos;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM kassepos WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using disposes the container when the loop ends or when a conversion below throws. In
        ' the second case the exception propagates and no collection is returned.
        Using oContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            If oContainer.Reader.HasRows Then

                Do While oContainer.Reader.Read()

					Dim oNew As New kassepos
					' For "*", the null checks use fixed ordinals 0 to 16 while the values are
					' read by name. The table's columns must therefore be in the order Nummer,
					' KassenNummer, Bemerkung … TStamp; ordinal 11, for example, must be
					' Angelegt_AM, or a NULL in one column would decide whether another is read.
					If sFelder = "*" Then

						If Not oContainer.Reader.IsDBNull(0) Then
							' CLng converts the column value to Int64. When the column is NULL the
							' assignment is skipped and the property keeps its default.
							oNew.Nummer = CLng(oContainer.Reader.Item("Nummer"))
						End If

						If Not oContainer.Reader.IsDBNull(1) Then
							oNew.KassenNummer = CLng(oContainer.Reader.Item("KassenNummer"))
						End If

						If Not oContainer.Reader.IsDBNull(2) Then
							oNew.Bemerkung = oContainer.Reader.Item("Bemerkung").ToString
						End If

						If Not oContainer.Reader.IsDBNull(3) Then
							oNew.Gegenkonto = oContainer.Reader.Item("Gegenkonto").ToString
						End If

						If Not oContainer.Reader.IsDBNull(4) Then
							oNew.MwSt = oContainer.Reader.Item("MwSt").ToString
						End If

						If Not oContainer.Reader.IsDBNull(5) Then
							oNew.Projektnummer = oContainer.Reader.Item("Projektnummer").ToString
						End If

						If Not oContainer.Reader.IsDBNull(6) Then
							oNew.Kost1 = oContainer.Reader.Item("Kost1").ToString
						End If

						If Not oContainer.Reader.IsDBNull(7) Then
							oNew.Kost2 = oContainer.Reader.Item("Kost2").ToString
						End If

						If Not oContainer.Reader.IsDBNull(8) Then
							oNew.Zahlart = oContainer.Reader.Item("Zahlart").ToString
						End If

						If Not oContainer.Reader.IsDBNull(9) Then
							oNew.Computername = oContainer.Reader.Item("Computername").ToString
						End If

						If Not oContainer.Reader.IsDBNull(10) Then
							oNew.Angelegt_VON = oContainer.Reader.Item("Angelegt_VON").ToString
						End If

						If Not oContainer.Reader.IsDBNull(11) Then
							' GetDateTime reads by column name, so the column must hold a value
							' the reader can return as DateTime.
							oNew.Angelegt_AM = oContainer.Reader.GetDateTime("Angelegt_AM")
						End If

						If Not oContainer.Reader.IsDBNull(12) Then
							' CDbl accepts any numeric column value and converts it to Double.
							oNew.Netto = CDbl(oContainer.Reader.Item("Netto"))
						End If

						If Not oContainer.Reader.IsDBNull(13) Then
							oNew.Brutto = CDbl(oContainer.Reader.Item("Brutto"))
						End If

						If Not oContainer.Reader.IsDBNull(14) Then
							oNew.NettoFW = CDbl(oContainer.Reader.Item("NettoFW"))
						End If

						If Not oContainer.Reader.IsDBNull(15) Then
							oNew.BruttoFW = CDbl(oContainer.Reader.Item("BruttoFW"))
						End If

						If Not oContainer.Reader.IsDBNull(16) Then
							oNew.TStamp = oContainer.Reader.GetDateTime("TStamp")
						End If

                    Else

						' Only names listed in sFelder are copied. Entries that match no Case
						' label, such as expressions, aliases or a "*" mixed with other names, are
						' ignored, and a name listed twice is simply assigned twice. GetOrdinal
						' resolves each name in the result set, so the column must be selected
						' under exactly that name.
						For Each Spalte As String In sFelderListe
							Select Case Spalte.Trim
								Case "NUMMER"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Nummer")) Then
										oNew.Nummer = CLng(oContainer.Reader.Item("Nummer"))
									End If
								Case "KASSENNUMMER"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("KassenNummer")) Then
										oNew.KassenNummer = CLng(oContainer.Reader.Item("KassenNummer"))
									End If
								Case "BEMERKUNG"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Bemerkung")) Then
										oNew.Bemerkung = oContainer.Reader.Item("Bemerkung").ToString
									End If
								Case "GEGENKONTO"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Gegenkonto")) Then
										oNew.Gegenkonto = oContainer.Reader.Item("Gegenkonto").ToString
									End If
								Case "MWST"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("MwSt")) Then
										oNew.MwSt = oContainer.Reader.Item("MwSt").ToString
									End If
								Case "PROJEKTNUMMER"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Projektnummer")) Then
										oNew.Projektnummer = oContainer.Reader.Item("Projektnummer").ToString
									End If
								Case "KOST1"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Kost1")) Then
										oNew.Kost1 = oContainer.Reader.Item("Kost1").ToString
									End If
								Case "KOST2"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Kost2")) Then
										oNew.Kost2 = oContainer.Reader.Item("Kost2").ToString
									End If
								Case "ZAHLART"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Zahlart")) Then
										oNew.Zahlart = oContainer.Reader.Item("Zahlart").ToString
									End If
								Case "COMPUTERNAME"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Computername")) Then
										oNew.Computername = oContainer.Reader.Item("Computername").ToString
									End If
								Case "ANGELEGT_VON"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Angelegt_VON")) Then
										oNew.Angelegt_VON = oContainer.Reader.Item("Angelegt_VON").ToString
									End If
								Case "ANGELEGT_AM"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Angelegt_AM")) Then
										oNew.Angelegt_AM = oContainer.Reader.GetDateTime("Angelegt_AM")
									End If
								Case "NETTO"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Netto")) Then
										oNew.Netto = CDbl(oContainer.Reader.Item("Netto"))
									End If
								Case "BRUTTO"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Brutto")) Then
										oNew.Brutto = CDbl(oContainer.Reader.Item("Brutto"))
									End If
								Case "NETTOFW"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("NettoFW")) Then
										oNew.NettoFW = CDbl(oContainer.Reader.Item("NettoFW"))
									End If
								Case "BRUTTOFW"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("BruttoFW")) Then
										oNew.BruttoFW = CDbl(oContainer.Reader.Item("BruttoFW"))
									End If
								Case "TSTAMP"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("TStamp")) Then
										oNew.TStamp = oContainer.Reader.GetDateTime("TStamp")
									End If
								End Select
						Next

					End If

                    ' Each entity keeps the database it was loaded from in the Database member it
                    ' inherits from EntitieBase.
                    oNew.Database = Datenbank

                    alleTabellen.Add(oNew)

                Loop

            End If

        End Using

        Return alleTabellen

	End Function

	Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

		' existsRecord looks up the current Nummer in kassepos. For a new entity Nummer is still
		' -1 here, because the lookup runs before any number is fetched.
		Dim Existiert As Boolean = existsRecord("kassepos", "Nummer", Nummer, Datenbank)

		Dim SQL As String = String.Empty

		' An INSERT is built only when the row is missing and AnlegenWennNeu is True. Every other
		' case builds an UPDATE, including a missing row with AnlegenWennNeu False, where the
		' UPDATE finds no row to change.
		If Not Existiert And AnlegenWennNeu Then

			If Nummer = -1 Then
				' Uses the passed database, or a new Database instance when Datenbank is Nothing,
				' to draw the next number from the kassepos counter. Assigning Nummer raises a
				' change notification.
				Dim oDB As Database.Database = If(Datenbank, New Database.Database())
				Nummer = oDB.ZählerID("kassepos")
			End If

			' TStamp is not in the column list, so the new row gets whatever the database supplies
			' for it. Text values pass through SqlText and are wrapped in single quotes, so a
			' Nothing string is stored as an empty string rather than NULL. Numbers and dates pass
			' through SqlZahl and SqlDatum.
			SQL = "INSERT INTO kassepos(Nummer, KassenNummer, Bemerkung, Gegenkonto, MwSt, Projektnummer, Kost1, Kost2, Zahlart, Computername, Angelegt_VON, Angelegt_AM, Netto, Brutto, NettoFW, BruttoFW) VALUES (" _
			& Nummer & ", " _
			& KassenNummer & ", '" _
			& SqlText(Bemerkung) & "', '" _
			& SqlText(Gegenkonto) & "', '" _
			& SqlText(MwSt) & "', '" _
			& SqlText(Projektnummer) & "', '" _
			& SqlText(Kost1) & "', '" _
			& SqlText(Kost2) & "', '" _
			& SqlText(Zahlart) & "', '" _
			& SqlText(Computername) & "', '" _
			& SqlText(Angelegt_VON) & "', '" _
			& SqlDatum(Angelegt_AM) & "', " _
			& SqlZahl(Netto) & ", " _
			& SqlZahl(Brutto) & ", " _
			& SqlZahl(NettoFW) & ", " _
			& SqlZahl(BruttoFW) & ");"

		Else

			' Nummer is both assigned and used as the filter, so this UPDATE never changes a row's
			' key.
			SQL = "UPDATE kassepos SET Nummer = " _
			& Nummer & ", KassenNummer = " _
			& KassenNummer & ", Bemerkung = '" _
			& SqlText(Bemerkung) & "', Gegenkonto = '" _
			& SqlText(Gegenkonto) & "', MwSt = '" _
			& SqlText(MwSt) & "', Projektnummer = '" _
			& SqlText(Projektnummer) & "', Kost1 = '" _
			& SqlText(Kost1) & "', Kost2 = '" _
			& SqlText(Kost2) & "', Zahlart = '" _
			& SqlText(Zahlart) & "', Computername = '" _
			& SqlText(Computername) & "', Angelegt_VON = '" _
			& SqlText(Angelegt_VON) & "', Angelegt_AM = '" _
			& SqlDatum(Angelegt_AM) & "', Netto = " _
			& SqlZahl(Netto) & ", Brutto = " _
			& SqlZahl(Brutto) & ", NettoFW = " _
			& SqlZahl(NettoFW) & ", BruttoFW = " _
			& SqlZahl(BruttoFW) & " WHERE Nummer = " _
			& Nummer & ";"

		End If

		' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
		Return Convert.ToBoolean(ExecuteNonQuery(SQL, Datenbank))

	End Function

	Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

		' Deletes by the current Nummer. An entity that was never saved still has -1, so nothing
		' is removed unless a row carries that key, and the result is False.
		Return Convert.ToBoolean(ExecuteNonQuery("DELETE FROM kassepos WHERE Nummer = " & Nummer, Datenbank))

	End Function

	''' <summary>
	''' Nothing becomes an empty string. Backslashes are doubled because MySQL reads them as escape
	''' characters inside quoted literals, and single quotes are doubled so they stay inside the
	''' literal; for example, a'b\c becomes a''b\\c.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then Return String.Empty
		Return value.Replace("\", "\\").Replace("'", "''")
	End Function

End Class
