Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM


Public Class kasseschecknummer
    Inherits altatec.MVVM.EntitieBase


	#Region "Variablen"

		''' <summary>
		''' -1 marks an entity without a key. Update then draws one from ZählerID before inserting.
		''' </summary>
		Private _Nummer As Int64 = -1
		Private _TStamp As Date

	#End Region

	#Region "Konstruktor"

	Public Sub New()
	End Sub


	''' <summary>
	''' Sets the fields directly, so no change notifications are raised.
	''' </summary>
	Public Sub New(ByVal [nummer] As Int64, ByVal [tstamp] As Date)
			_Nummer = [nummer]
			_TStamp = [tstamp]
	End Sub
	#End Region

	#Region "Properties"

		Public Property Nummer As Int64
		   Get
			   Return _Nummer
		   End Get
		   Set(ByVal value As Int64)
   			   _Nummer = value
		       NotifyPropertyChanged("Nummer")

		   End Set
		End Property

		''' <summary>
		''' Filled only when reading. Update never writes this column.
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
    ''' Mit dieser Funktion lassen sich ALLE Datensätze aus der kasseschecknummer-Tabelle abrufen.
    ''' Die zurückgegebene ObservableCollection vom Typ kasseschecknummer vereinfacht das Databinding z.B. für die Anzeige im Grid.
    ''' </summary>
    ''' <param name="sFelder">Die zurückzugebenden Felder, wenn alle ("SELECT * FROM..."), dann können entweder "*" oder alle einzeln aufgezählt werden, die Syntax ist identisch zum SELECT-Statement der MySQL-Datenbank.</param>
    ''' <param name="WhereBediengung">Eine gültige WHERE-Bedingung. Diese entspricht dem WHERE-Statement der MySQL-Datenbank.</param>
    ''' <param name="Datenbank">Die Datenbank von der Daten abgerufen werden.</param>
    ''' <returns>ObservableCollection mit den kasseschecknummer</returns>
    Function Getkasseschecknummer(ByVal sFelder As String,
                        ByVal WhereBediengung As String,
                        ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of kasseschecknummer)

		Dim alleTabellen As New ObservableCollection(Of kasseschecknummer)
		' Creates one instance per row with the default constructor, so a NULL column leaves
		' Nummer at -1 or TStamp at Date.MinValue.
		altatecClient.Init(Nothing)

		Dim SQL As String = String.Empty
		' sFelder must not be Nothing. For example, "kasseschecknummer.Nummer, TStamp" becomes
		' "NUMMER" and " TSTAMP", which the Trim in the loop then matches.
		Dim sFelderListe() As String = Split(sFelder.ToUpper.Replace("KASSESCHECKNUMMER.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM kasseschecknummer;"
            Else
                SQL = String.Format("SELECT * FROM kasseschecknummer WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM kasseschecknummer;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM kasseschecknummer WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Under VB comparison a Nothing WhereBediengung equals String.Empty, so it produces a
        ' query without WHERE. Both arguments are inserted as given and must be valid MySQL.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM kasseschecknummer;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM kasseschecknummer WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using oContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            If oContainer.Reader.HasRows Then

                Do While oContainer.Reader.Read()

					Dim oNew As New kasseschecknummer
					' The null checks use ordinals 0 and 1, which assumes the table's first two
					' columns are Nummer and TStamp, while the values are read by name.
					If sFelder = "*" Then

						If Not oContainer.Reader.IsDBNull(0) Then
							oNew.Nummer = CLng(oContainer.Reader.Item("Nummer"))
						End If

						If Not oContainer.Reader.IsDBNull(1) Then
							oNew.TStamp = oContainer.Reader.GetDateTime("TStamp")
						End If

                    Else

						' Names other than NUMMER and TSTAMP are ignored. Each matched name must
						' appear in the result set under that name, or GetOrdinal cannot find it.
						For Each Spalte As String In sFelderListe
							Select Case Spalte.Trim
								Case "NUMMER"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("Nummer")) Then
										oNew.Nummer = CLng(oContainer.Reader.Item("Nummer"))
									End If
								Case "TSTAMP"
									If Not oContainer.Reader.IsDBNull(oContainer.Reader.GetOrdinal("TStamp")) Then
										oNew.TStamp = oContainer.Reader.GetDateTime("TStamp")
									End If
								End Select
						Next

					End If

                    oNew.Database = Datenbank

                    alleTabellen.Add(oNew)

                Loop

            End If

        End Using

        Return alleTabellen

	End Function

	Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

		Dim Existiert As Boolean = existsRecord("kasseschecknummer", "Nummer", Nummer, Datenbank)

		Dim SQL As String = String.Empty

		' An INSERT is built only when no row has this Nummer and AnlegenWennNeu is True.
		' Otherwise the UPDATE branch runs, even for a missing row.
		If Not Existiert And AnlegenWennNeu Then

			' Uses the passed database, or a new Database when Datenbank is Nothing, to draw the
			' next number from the kasseschecknummer counter.
			If Nummer = -1 Then
				Dim oDB As Database.Database = If(Datenbank, New Database.Database())
				Nummer = oDB.ZählerID("kasseschecknummer")
			End If

			' Only the key is inserted; TStamp is left to whatever the database supplies.
			SQL = "INSERT INTO kasseschecknummer(Nummer) VALUES (" _
			& Nummer & ");"

		Else

			' Nummer is set to the same value it is filtered on, so no column of the row receives
			' a new value.
			SQL = "UPDATE kasseschecknummer SET Nummer = " _
			& Nummer & " WHERE Nummer = " _
			& Nummer & ";"

		End If

		' A result of 0 becomes False and any other number becomes True.
		Return Convert.ToBoolean(ExecuteNonQuery(SQL, Datenbank))

	End Function

	Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

		' Removes the row with the current Nummer. For an unsaved entity still at -1, no row
		' matches unless one carries that key.
		Return Convert.ToBoolean(ExecuteNonQuery("DELETE FROM kasseschecknummer WHERE Nummer = " & Nummer, Datenbank))

	End Function

End Class
