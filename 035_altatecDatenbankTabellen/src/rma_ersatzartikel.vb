Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Database

''' <summary>
''' Maps one row of the table rma_ersatzartikel to an object whose properties raise change
''' notifications, and reads, writes and deletes such rows through the MySQL helpers.
''' Getrma_ersatzartikel builds a SELECT from a field list and a filter, then copies each non-null
''' column of every result row into a new instance and records on it the Database it came from.
''' Update picks INSERT or UPDATE by checking whether a row with the current Nummer already exists,
''' and Delete removes the row with that Nummer. Both write paths build SQL text: strings pass
''' through SqlText and are quoted, while numbers and dates go through SqlZahl and SqlDatum.
''' </summary>
Public Class rma_ersatzartikel
      Inherits EntitieBase 

      ''' <summary>
      ''' -1 marks an instance that has no number yet; Update replaces it with a value from ZählerID
      ''' before inserting. Nummer is the key that Update and Delete match on.
      ''' </summary>
      Private _Nummer As Long = -1
Private _RmaPosNummer As Long
Private _InterneArtikelNummer As Long
Private _ArtikelNummerKunde As String
Private _ArtikelBezeichnung As String
Private _Seriennummer As String
Private _Menge As Double
Private _Mengeneinheit As String
Private _Angelegt_Am As DateTime
Private _Angelegt_Von As String
Private _Geaendert_Am As DateTime
Private _Geaendert_Von As String
Private _TSTAMP As DateTime

Public sub New
'leerer Konstruktur für diverse Zwecke
End sub

''' <summary>
''' The backing fields are assigned directly rather than through the properties, so no change
''' notifications fire while the object is being built.
''' </summary>
Public sub New(Nummer As Long, RmaPosNummer As Long, InterneArtikelNummer As Long, ArtikelNummerKunde As String, ArtikelBezeichnung As String, Seriennummer As String, Menge As Double, Mengeneinheit As String, Angelegt_Am As DateTime, Angelegt_Von As String, Geaendert_Am As DateTime, Geaendert_Von As String, TSTAMP As DateTime)
'erlaubt den direkten vorbelegen beim Instanzieren
_Nummer = Nummer
_RmaPosNummer= RmaPosNummer
_InterneArtikelNummer= InterneArtikelNummer
_ArtikelNummerKunde= ArtikelNummerKunde
_ArtikelBezeichnung= ArtikelBezeichnung
_Seriennummer= Seriennummer
_Menge= Menge
_Mengeneinheit= Mengeneinheit
_Angelegt_Am= Angelegt_Am
_Angelegt_Von= Angelegt_Von
_Geaendert_Am= Geaendert_Am
_Geaendert_Von= Geaendert_Von
_TSTAMP= TSTAMP
End Sub

public Property Nummer As Long
Get
Return _Nummer
End Get
Set(value As Long)
_Nummer = value	
' Every setter raises the notification even when the value is unchanged, and the string passed
' must equal the property name for bindings to refresh.
NotifyPropertyChanged("Nummer")		
End Set
End Property	

public Property RmaPosNummer As Long
Get
Return _RmaPosNummer
End Get
Set(value As Long)
_RmaPosNummer = value	
NotifyPropertyChanged("RmaPosNummer")		
End Set
End Property	

public Property InterneArtikelNummer As Long
Get
Return _InterneArtikelNummer
End Get
Set(value As Long)
_InterneArtikelNummer = value	
NotifyPropertyChanged("InterneArtikelNummer")		
End Set
End Property	

public Property ArtikelNummerKunde As String
Get
Return _ArtikelNummerKunde
End Get
Set(value As String)
_ArtikelNummerKunde = value	
NotifyPropertyChanged("ArtikelNummerKunde")		
End Set
End Property	

public Property ArtikelBezeichnung As String
Get
Return _ArtikelBezeichnung
End Get
Set(value As String)
_ArtikelBezeichnung = value	
NotifyPropertyChanged("ArtikelBezeichnung")		
End Set
End Property	

public Property Seriennummer As String
Get
Return _Seriennummer
End Get
Set(value As String)
_Seriennummer = value	
NotifyPropertyChanged("Seriennummer")		
End Set
End Property	

public Property Menge As Double
Get
Return _Menge
End Get
Set(value As Double)
_Menge = value	
NotifyPropertyChanged("Menge")		
End Set
End Property	

public Property Mengeneinheit As String
Get
Return _Mengeneinheit
End Get
Set(value As String)
_Mengeneinheit = value	
NotifyPropertyChanged("Mengeneinheit")		
End Set
End Property	

public Property Angelegt_Am As DateTime
Get
Return _Angelegt_Am
End Get
Set(value As DateTime)
_Angelegt_Am = value	
NotifyPropertyChanged("Angelegt_Am")		
End Set
End Property	

public Property Angelegt_Von As String
Get
Return _Angelegt_Von
End Get
Set(value As String)
_Angelegt_Von = value	
NotifyPropertyChanged("Angelegt_Von")		
End Set
End Property	

public Property Geaendert_Am As DateTime
Get
Return _Geaendert_Am
End Get
Set(value As DateTime)
_Geaendert_Am = value	
NotifyPropertyChanged("Geaendert_Am")		
End Set
End Property	

public Property Geaendert_Von As String
Get
Return _Geaendert_Von
End Get
Set(value As String)
_Geaendert_Von = value	
NotifyPropertyChanged("Geaendert_Von")		
End Set
End Property	

public Property TSTAMP As DateTime
Get
Return _TSTAMP
End Get
Set(value As DateTime)
_TSTAMP = value	
NotifyPropertyChanged("TSTAMP")		
End Set
End Property	

''' <summary>
''' sFelder is either "*" or a comma-separated column list, optionally prefixed with the table name,
''' and WhereBediengung is placed verbatim after WHERE, with an empty string meaning no filter. The
''' result is a new collection, which is empty when no row matches.
''' </summary>
Public Function Getrma_ersatzartikel(sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of rma_ersatzartikel)
Dim l As New ObservableCollection(Of rma_ersatzartikel)
altatecClient.Init(Nothing)

Dim SQL As String = String.Empty
' The list is upper-cased before the table prefix is removed, so any casing of the prefix is
' stripped and the Case labels below match regardless of how the caller wrote the names. Example:
' "rma_ersatzartikel.Nummer, Menge" becomes {"NUMMER", " MENGE"}. For "*" the array is {"*"} and
' goes unused.
Dim arFelder As String() = Split(sFelder.ToUpper.Replace("RMA_ERSATZARTIKEL.", ""), ",")

If sFelder = "*" Then
 If WhereBediengung = String.Empty Then
     SQL = "SELECT * FROM rma_ersatzartikel;"
 Else
     SQL = $"SELECT * FROM rma_ersatzartikel WHERE {WhereBediengung}; "
 End If
Else
 If WhereBediengung = String.Empty Then
     SQL = $"SELECT {sFelder} FROM rma_ersatzartikel;"
 Else
     SQL = $"SELECT {sFelder} FROM rma_ersatzartikel WHERE {WhereBediengung}; "
 End If
End If

If WhereBediengung = String.Empty Then
 SQL = $"SELECT {sFelder} FROM rma_ersatzartikel;"
Else
 SQL = $"SELECT {sFelder} FROM rma_ersatzartikel WHERE {WhereBediengung}; "
End If

' The Using block disposes the container when reading finishes or an exception leaves the block.
Using dispCont As DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
 Dim Reader As MySql.Data.MySqlClient.MySqlDataReader = dispCont.Reader
 ' When there are no rows the loop is skipped and the empty collection is returned.
 If Reader.HasRows Then
     While Reader.Read
         Dim x As New rma_ersatzartikel

         ' In the "*" branch, nullity is tested by the fixed ordinals 0 to 12 while values are
         ' read by name, so this relies on the table's column order being Nummer through TSTAMP.
         if sFelder = "*" Then
             ' A column that is NULL leaves the default in place: Nummer stays -1, the other
             ' numbers stay 0, strings stay Nothing and dates stay DateTime.MinValue.
             If Not Reader.IsDBNull(0) Then  'Nummer 
	x.Nummer = CLng(Reader("Nummer"))
   End If


If Not Reader.IsDBNull(1) Then  'RmaPosNummer 
	x.RmaPosNummer = CLng(Reader("RmaPosNummer"))
   End If


If Not Reader.IsDBNull(2) Then  'InterneArtikelNummer 
	x.InterneArtikelNummer = CLng(Reader("InterneArtikelNummer"))
   End If


If Not Reader.IsDBNull(3) Then  'ArtikelNummerKunde 
	x.ArtikelNummerKunde = Reader("ArtikelNummerKunde").ToString
   End If


If Not Reader.IsDBNull(4) Then  'ArtikelBezeichnung 
	x.ArtikelBezeichnung = Reader("ArtikelBezeichnung").ToString
   End If


If Not Reader.IsDBNull(5) Then  'Seriennummer 
	x.Seriennummer = Reader("Seriennummer").ToString
   End If


If Not Reader.IsDBNull(6) Then  'Menge 
	x.Menge = CDbl(Reader("Menge"))
   End If


If Not Reader.IsDBNull(7) Then  'Mengeneinheit 
	x.Mengeneinheit = Reader("Mengeneinheit").ToString
   End If


If Not Reader.IsDBNull(8) Then  'Angelegt_Am 
	x.Angelegt_Am = Reader.GetDateTime("Angelegt_Am")
   End If


If Not Reader.IsDBNull(9) Then  'Angelegt_Von 
	x.Angelegt_Von = Reader("Angelegt_Von").ToString
   End If


If Not Reader.IsDBNull(10) Then  'Geaendert_Am 
	x.Geaendert_Am = Reader.GetDateTime("Geaendert_Am")
   End If


If Not Reader.IsDBNull(11) Then  'Geaendert_Von 
	x.Geaendert_Von = Reader("Geaendert_Von").ToString
   End If


If Not Reader.IsDBNull(12) Then  'TSTAMP 
	x.TSTAMP = Reader.GetDateTime("TSTAMP")
   End If

         Else
             ' Only names that match a Case label are read. Because GetOrdinal looks each column
             ' up by name, the order of the select list does not matter. Entries such as
             ' expressions or aliases fall through the Select and leave the property at its
             ' default.
             For Each sFeld As String In arFelder
                 ' Trim removes the spaces left by splitting on commas, so " MENGE" matches
                 ' "MENGE".
                 Select Case sFeld.Trim
                     Case "NUMMER"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Nummer")) Then  'Nummer 
                 x.Nummer = CLng(Reader("Nummer"))
                End If

                     Case "RMAPOSNUMMER"
                If Not Reader.IsDBNull(Reader.GetOrdinal("RmaPosNummer")) Then  'RmaPosNummer 
                 x.RmaPosNummer = CLng(Reader("RmaPosNummer"))
                End If

                     Case "INTERNEARTIKELNUMMER"
                If Not Reader.IsDBNull(Reader.GetOrdinal("InterneArtikelNummer")) Then  'InterneArtikelNummer 
                 x.InterneArtikelNummer = CLng(Reader("InterneArtikelNummer"))
                End If

                     Case "ARTIKELNUMMERKUNDE"
                If Not Reader.IsDBNull(Reader.GetOrdinal("ArtikelNummerKunde")) Then  'ArtikelNummerKunde 
                 x.ArtikelNummerKunde = Reader("ArtikelNummerKunde").ToString
                End If

                     Case "ARTIKELBEZEICHNUNG"
                If Not Reader.IsDBNull(Reader.GetOrdinal("ArtikelBezeichnung")) Then  'ArtikelBezeichnung 
                 x.ArtikelBezeichnung = Reader("ArtikelBezeichnung").ToString
                End If

                     Case "SERIENNUMMER"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Seriennummer")) Then  'Seriennummer 
                 x.Seriennummer = Reader("Seriennummer").ToString
                End If

                     Case "MENGE"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Menge")) Then  'Menge 
                 x.Menge = CDbl(Reader("Menge"))
                End If

                     Case "MENGENEINHEIT"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Mengeneinheit")) Then  'Mengeneinheit 
                 x.Mengeneinheit = Reader("Mengeneinheit").ToString
                End If

                     Case "ANGELEGT_AM"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Angelegt_Am")) Then  'Angelegt_Am 
                 x.Angelegt_Am = Reader.GetDateTime("Angelegt_Am")
                End If

                     Case "ANGELEGT_VON"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Angelegt_Von")) Then  'Angelegt_Von 
                 x.Angelegt_Von = Reader("Angelegt_Von").ToString
                End If

                     Case "GEAENDERT_AM"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Geaendert_Am")) Then  'Geaendert_Am 
                 x.Geaendert_Am = Reader.GetDateTime("Geaendert_Am")
                End If

                     Case "GEAENDERT_VON"
                If Not Reader.IsDBNull(Reader.GetOrdinal("Geaendert_Von")) Then  'Geaendert_Von 
                 x.Geaendert_Von = Reader("Geaendert_Von").ToString
                End If

                     Case "TSTAMP"
                If Not Reader.IsDBNull(Reader.GetOrdinal("TSTAMP")) Then  'TSTAMP 
                 x.TSTAMP = Reader.GetDateTime("TSTAMP")
                End If

                 End Select

             Next
         End If
         ' Each loaded object keeps the Database it was read from, so later calls can be made
         ' against the same connection setup.
         x.Database = Datenbank
l.Add(x)

     End While
 End If
End Using
Return l

End Function 

''' <summary>
''' If AnlegenWennNeu is True and no row with this Nummer exists, a row is inserted; otherwise an
''' UPDATE keyed on Nummer is sent. When no row exists and AnlegenWennNeu is False, that UPDATE
''' matches no row.
''' </summary>
public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

' The existence check uses the current Nummer, so an unsaved instance is checked as Nummer -1.
Dim neu = Not altatec.Database.MySql.existsRecord("rma_ersatzartikel", "Nummer", Nummer, Datenbank)
Dim SQL As String = String.Empty

if neu and AnlegenWennNeu then
' A caller-set Nummer is kept. Only -1 is replaced, and the assignment goes through the property,
' which raises a notification. If Datenbank is Nothing, a new default Database is created just to
' fetch the number.
If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("rma_ersatzartikel")

' Twelve columns are written, and TSTAMP is not among them in either the INSERT or the UPDATE, so
' this class only ever reads it. Strings are escaped and wrapped in single quotes, dates come from
' SqlDatum inside quotes, and the Long keys are concatenated as plain digits.
SQL = "INSERT INTO rma_ersatzartikel(" & _
"Nummer, RmaPosNummer, InterneArtikelNummer, ArtikelNummerKunde, ArtikelBezeichnung, Seriennummer, Menge, Mengeneinheit, Angelegt_Am, Angelegt_Von, Geaendert_Am, Geaendert_Von" & _ 
") VALUES (" & _ 
Nummer & ", " & RmaPosNummer & ", " & InterneArtikelNummer & ", '" & SqlText(ArtikelNummerKunde) & "', '" & SqlText(ArtikelBezeichnung) & "', '" & SqlText(Seriennummer) & "', " & SqlZahl(Menge) & ", '" & SqlText(Mengeneinheit) & "', '" & SqlDatum(Angelegt_Am) & "', '" & SqlText(Angelegt_Von) & "', '" & SqlDatum(Geaendert_Am) & "', '" & SqlText(Geaendert_Von) & "'" & _
");"

Else
' Nummer is assigned its own value and also used in WHERE, so the key of the row never changes
' through this statement.
SQL = "UPDATE rma_ersatzartikel SET " & _
"Nummer = " & Nummer & ", " & _
"RmaPosNummer = " & RmaPosNummer & ", " & _
"InterneArtikelNummer = " & InterneArtikelNummer & ", " & _
"ArtikelNummerKunde = '" & SqlText(ArtikelNummerKunde) & "', " & _
"ArtikelBezeichnung = '" & SqlText(ArtikelBezeichnung) & "', " & _
"Seriennummer = '" & SqlText(Seriennummer) & "', " & _
"Menge = " & SqlZahl(Menge) & ", " & _
"Mengeneinheit = '" & SqlText(Mengeneinheit) & "', " & _
"Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " & _
"Angelegt_Von = '" & SqlText(Angelegt_Von) & "', " & _
"Geaendert_Am = '" & SqlDatum(Geaendert_Am) & "', " & _
"Geaendert_Von = '" & SqlText(Geaendert_Von) & "'" & _ 
" WHERE " & _
"Nummer = " & Nummer & ";"

End if

' The result of ExecuteNonQuery is converted to Boolean and returned as the success flag of the
' write.
Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

End Function

''' <summary>
''' Nothing becomes an empty string, so a null property is stored as '' rather than NULL.
''' EscapeString escapes quotes and backslashes so the value can sit inside the single quotes that
''' the callers add.
''' </summary>
Private Shared Function SqlText(value As String) As String
Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(value, String.Empty))
End Function

Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
' The row is chosen by the current Nummer alone, so an unsaved instance targets Nummer -1. The
' object's own properties are left unchanged.
Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM rma_ersatzartikel WHERE Nummer = " & Nummer, Datenbank))
End Function

End Class
