Imports altatec.Database
Imports altatec.MVVM
Imports altatec.Options
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel


''' <summary>
''' Represents one row of the artikelzusatztext table, with a number, an article number, four text
''' fields and a timestamp, each exposed as a property that raises a change notification when set.
''' Getartikelzusatztext builds a SELECT from a field list and a raw WHERE condition, reads each row
''' into a new instance and collects the instances in an ObservableCollection. Update checks whether
''' a row with the current Nummer exists and then issues an INSERT or an UPDATE; when inserting with
''' Nummer still -1, it first draws a new number. Delete removes the row by Nummer. Text values pass
''' through SqlText before they are placed inside quoted SQL literals.
''' </summary>
Public Class artikelzusatztext
	Inherits EntitieBase
	''' <summary>
	''' Getartikelzusatztext uses this constructor for each row it reads, so any column that is not
	''' read leaves Nummer at -1 and the other fields at their defaults.
	''' </summary>
	Public Sub New()

	End Sub


	''' <summary>
	''' Assigns the backing fields directly, so no change notifications are raised while the object
	''' is being built.
	''' </summary>
	Public Sub New(ByVal nummer As long, iartnr As long, ztext1 As string, ztext2 As string, ztext3 As string, ztext4 As string, TStamp As date)
		_Nummer = nummer
		_IArtNr = iartnr
		_ZText1 = ztext1
		_ZText2 = ztext2
		_ZText3 = ztext3
		_ZText4 = ztext4
		_TStamp = TStamp
		
	End Sub

	#Region "Properties"

	''' <summary>
	''' -1 marks an entry that has no number yet; Update replaces it with a counter value before an
	''' INSERT.
	''' </summary>
	Dim _Nummer As Long = -1
	Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set(value As Long)
			' Each setter passes its property name as a string, so renaming a property also means
			' changing that string.
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Dim _IArtNr As long
	Public Property IArtNr() As long
		Get
			Return _IArtNr
		End Get
		Set(value As long)
			_IArtNr = value
			NotifyPropertyChanged("IArtNr")
		End Set
	End Property

	Dim _ZText1 As String
	Public Property ZText1() As String
		Get
			Return _ZText1
		End Get
		Set(value As String)
			_ZText1 = value
			NotifyPropertyChanged("ZText1")
		End Set
	End Property

	Dim _ZText2 As String
	Public Property ZText2() As String
		Get
			Return _ZText2
		End Get
		Set(value As String)
			_ZText2 = value
			NotifyPropertyChanged("ZText2")
		End Set
	End Property

	Dim _ZText3 As String
	Public Property ZText3() As String
		Get
			Return _ZText3
		End Get
		Set(value As String)
			_ZText3 = value
			NotifyPropertyChanged("ZText3")
		End Set
	End Property

	Dim _ZText4 As String
	Public Property ZText4() As String
		Get
			Return _ZText4
		End Get
		Set(value As String)
			_ZText4 = value
			NotifyPropertyChanged("ZText4")
		End Set
	End Property

	Dim _TStamp As DateTime
	Public Property TStamp() As DateTime
		Get
			Return _TStamp
		End Get
		Set(value As DateTime)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property
	#End Region

	#Region "Function"
	 Public Function Getartikelzusatztext(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of artikelzusatztext)
			Dim mC As New ObservableCollection(Of artikelzusatztext)
			altatecClient.Init(Nothing)
			
			Dim sSql As String = String.Empty
			' The field list is uppercased and the table prefix is removed so that names can be
			' matched below, e.g. "artikelzusatztext.Nummer, ZText1" gives "NUMMER" and " ZTEXT1",
			' which become "ZTEXT1" after trimming.
			Dim felder() As String = split(sFelder.ToUpper().Replace("ARTIKELZUSATZTEXT.", ""), ",")
			If  sFelder = "*" Then

				If WhereBediengung = String.Empty Then
					sSql = "SELECT * FROM artikelzusatztext;" 
				Else
					sSql = String.Format("SELECT * FROM artikelzusatztext WHERE {0}; ", WhereBediengung )  
				End If

				
			Else
				If WhereBediengung = String.Empty Then
					sSql = String.Format("SELECT {0} FROM artikelzusatztext;", sFelder)
				Else
					sSql = String.Format("SELECT {0} FROM artikelzusatztext WHERE {1}; ", sFelder, WhereBediengung)
				End If
				
			End If

			' Sets sSql again from sFelder and the condition; with "*" and no condition this gives
			' "SELECT * FROM artikelzusatztext;".
			If WhereBediengung = String.Empty Then
				sSql = String.Format("SELECT {0} FROM artikelzusatztext;", sFelder)
			Else
				sSql = String.Format("SELECT {0} FROM artikelzusatztext WHERE {1}; ", sFelder, WhereBediengung)
			End If
			
			Using dc As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
				If dc.Reader.HasRows Then
					

					While dc.Reader.Read()

						Dim neuerEintrag As New artikelzusatztext 
						
						' The null checks use ordinals 0 to 6, so they rely on the table's column
						' order being Nummer, IArtNr, ZText1 to ZText4, TStamp.
						If sFelder = "*" Then
							
							If Not dc.Reader.IsDBNull(0)  Then
									neuerEintrag.Nummer = CLng(dc.Reader("Nummer"))
							End If
							If Not dc.Reader.IsDBNull(1)  Then
									neuerEintrag.IArtNr = CLng(dc.Reader("IArtNr"))
							End If
							If Not dc.Reader.IsDBNull(2)  Then
									neuerEintrag.ZText1 = dc.Reader("ZText1").ToString()
							End If
							If Not dc.Reader.IsDBNull(3)  Then
									neuerEintrag.ZText2 = dc.Reader("ZText2").ToString()
							End If
							If Not dc.Reader.IsDBNull(4)  Then
									neuerEintrag.ZText3 = dc.Reader("ZText3").ToString()
							End If
							If Not dc.Reader.IsDBNull(5)  Then
									neuerEintrag.ZText4 = dc.Reader("ZText4").ToString()
							End If
							If Not dc.Reader.IsDBNull(6)  Then
									neuerEintrag.TStamp = dc.Reader.GetDateTime("TStamp")
							End If
                           Else

							' Names that match no case are ignored, and the corresponding
							' properties keep their defaults.
							For Each sneedle As String in felder 
								Select Case sneedle.trim()
									Case "NUMMER"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then
											neuerEintrag.Nummer = CLng(dc.Reader("Nummer"))
										End If
									
									Case "IARTNR"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("IArtNr")) Then
											neuerEintrag.IArtNr = CLng(dc.Reader("IArtNr"))
										End If
									
									Case "ZTEXT1"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText1")) Then
											neuerEintrag.ZText1 = dc.Reader("ZText1").ToString()
										End If
									
									Case "ZTEXT2"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText2")) Then
											neuerEintrag.ZText2 = dc.Reader("ZText2").ToString()
										End If
									
									Case "ZTEXT3"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText3")) Then
											neuerEintrag.ZText3 = dc.Reader("ZText3").ToString()
										End If
									
									Case "ZTEXT4"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZText4")) Then
											neuerEintrag.ZText4 = dc.Reader("ZText4").ToString()
										End If
									
									Case "TSTAMP"
										If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then
											neuerEintrag.TStamp = dc.Reader.GetDateTime("TStamp")
										End If
									
								End Select
							Next
						End If


						neuerEintrag.Database = Datenbank
						mC.Add(neuerEintrag)
					End While
				End If
			End Using

			' If the query returns no rows, the collection is returned empty.
			Return mC
	End Function

	 Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

			Dim DoNew As Boolean = altatec.Database.MySql.existsRecord("artikelzusatztext", "Nummer", Me.Nummer, Datenbank) 
			Dim SQL As String = String.Empty

			' An INSERT happens only when no row was found and AnlegenWennNeu is True; otherwise
			' an UPDATE keyed on Nummer is sent.
			If Not  DoNew And AnlegenWennNeu Then 
				If Nummer = -1 Then
					' If Datenbank is Nothing, a new Database instance supplies the counter value
					' for this table.
					Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelzusatztext")
				End If
				
				' TStamp is not part of this statement or of the UPDATE below.
				SQL = "INSERT INTO artikelzusatztext(Nummer, IArtNr, ZText1, ZText2, ZText3, ZText4) VALUES (" + Nummer.ToString() + ", " + IArtNr.ToString() + ", '" + SqlText(ZText1) + "', '" + SqlText(ZText2) + "', '" + SqlText(ZText3) + "', '" + SqlText(ZText4) + "');" 
			Else
				SQL = "UPDATE artikelzusatztext SET Nummer = " + Nummer.ToString() + ", IArtNr = " + IArtNr.ToString() + ", ZText1 = '" + SqlText(ZText1) + "', ZText2 = '" + SqlText(ZText2) + "', ZText3 = '" + SqlText(ZText3) + "', ZText4 = '" + SqlText(ZText4) + "' WHERE Nummer = " + Nummer.ToString() + ";"
			End If

			' Convert.ToBoolean turns a numeric result of zero into False and any other number
			' into True.
			Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

	 End Function

	 Public Function Delete(Datenbank As altatec.Database.Database) As Boolean 
			Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelzusatztext WHERE Nummer = " + Nummer.ToString(), Datenbank) )
	 End Function

	 ''' <summary>
	 ''' Returns an empty string for Nothing, so the column receives '' instead of failing the
	 ''' concatenation; otherwise the value is escaped so that it can sit inside single quotes.
	 ''' </summary>
	 Private Shared Function SqlText(value As String) As String
			If value Is Nothing Then Return String.Empty
			Return MySqlHelper.EscapeString(value)
	 End Function
	#End Region
End Class
