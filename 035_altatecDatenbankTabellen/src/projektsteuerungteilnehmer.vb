Imports System.ComponentModel
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.CollectionConverter
Imports MySql.Data.MySqlClient

''' <summary>
''' Spaltenname: Nummer /Spaltentyp: bigint(20)/ Extra: auto_increment
''' Spaltenname: KopfNummer /Spaltentyp: bigint(20)/ 
''' Spaltenname: Anwender /Spaltentyp: varchar(50)/ 
''' Spaltenname: JaNein /Spaltentyp: tinyint(1)/ 
''' Spaltenname: TStamp /Spaltentyp: datetime/ Extra: DEFAULT CURRENT_TIMESTAMP
''' </summary>
Public Class projektsteuerungteilnehmer
Inherits MVVM.EntitieBase
#Region "Eigenschaften"
''' <summary>
''' -1 marks a participant that has no Nummer yet. Update replaces it with a counter value before
''' inserting. A row read with a non-NULL Nummer overwrites it.
''' </summary>
private _Nummer As long= -1
Private _KopfNummer As long
Private _Anwender As string
Private _JaNein As integer
Private _TStamp As date
#End Region
#Region "Konstruktoren"
Public Sub New()
End Sub
''' <summary>
''' Assigns the fields directly, so unlike the property setters it raises no change notifications.
''' </summary>
Public Sub New(ByVal nummer As long, ByVal kopfnummer As long, ByVal anwender As string, ByVal janein As integer, ByVal tstamp As date)
_Nummer = nummer
_KopfNummer = kopfnummer
_Anwender = anwender
_JaNein = janein
_TStamp = tstamp
End Sub
#End Region
#Region "get; set;"
''' <summary>
''' Each setter stores the value and then raises a change notification under the property name. The
''' same pattern repeats for every column below.
''' </summary>
<category("Primär")> <Browsable (False) >Public Property Nummer As long
Get
Return _Nummer
End Get
Set(value As long)
_Nummer = value
NotifyPropertyChanged("Nummer")
End Set
End Property


<category("Allgemein")>  Public Property KopfNummer As long
Get
Return _KopfNummer
End Get
Set(value As long)
_KopfNummer = value
NotifyPropertyChanged("KopfNummer")
End Set
End Property


<category("Allgemein")>  Public Property Anwender As string
Get
Return _Anwender
End Get
Set(value As string)
_Anwender = value
NotifyPropertyChanged("Anwender")
End Set
End Property


<category("Allgemein")>  Public Property JaNein As integer
Get
Return _JaNein
End Get
Set(value As integer)
_JaNein = value
NotifyPropertyChanged("JaNein")
End Set
End Property


<category("Allgemein")>  Public Property TStamp As date
Get
Return _TStamp
End Get
Set(value As date)
_TStamp = value
NotifyPropertyChanged("TStamp")
End Set
End Property

#End Region
#Region "Methoden"
 ''' <summary>
 ''' Loads rows of projektsteuerungteilnehmer into a new list, one entity per row. sFelder is "*" or
 ''' a comma list of column names, which may carry the table prefix. WhereBediengung is inserted
 ''' verbatim as the condition, and an empty condition reads the whole table. No rows gives an empty
 ''' list.
 ''' </summary>
 Public Function Getprojektsteuerungteilnehmer(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As  ObservableCollection(of projektsteuerungteilnehmer)
Dim Liste As New ObservableCollection(Of projektsteuerungteilnehmer)
altatecClient.Init(Nothing)
Dim SQL As String = String.Empty
' Uppercasing lets names match case-insensitively: "projektsteuerungteilnehmer.Anwender,janein"
' becomes "ANWENDER" and "JANEIN".
Dim asFelder As String() = Split( sFelder.ToUpper().Replace ("PROJEKTSTEUERUNGTEILNEHMER.", "") , ",")
' SQL zusammenbauen
If sFelder = "*" Then
' A Nothing string equals String.Empty in Visual Basic, so Nothing also leaves out the WHERE
' clause.
If WhereBediengung = String.Empty Then
SQL = "SELECT * FROM projektsteuerungteilnehmer;"
Else
SQL =   String.Format("SELECT * FROM projektsteuerungteilnehmer WHERE {0}; ", WhereBediengung)
End If
Else
If WhereBediengung = String.Empty Then
SQL = String.Format("SELECT {0} FROM projektsteuerungteilnehmer;", sFelder)
Else
SQL = String.Format ("SELECT {0} FROM projektsteuerungteilnehmer WHERE {1}; ", sFelder, WhereBediengung)
End If
End If
' This block runs after the one above and overwrites SQL, so it decides the query that is sent.
' For "*" the text matches the SELECT * form.
If WhereBediengung = String.Empty Then
SQL = String.Format("SELECT {0} FROM projektsteuerungteilnehmer;", sFelder)
Else
SQL = String.Format ("SELECT {0} FROM projektsteuerungteilnehmer WHERE {1}; ", sFelder, WhereBediengung)
End If

Using dbc As DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
If dbc.Reader.HasRows Then
While dbc.Reader.Read()
Dim proj As New projektsteuerungteilnehmer
' Only the exact string "*" reads by position, which depends on the column order Nummer,
' KopfNummer, Anwender, JaNein, TStamp.
If sFelder = "*" Then
If Not dbc.Reader.IsDBNull(0) Then proj.Nummer = dbc.Reader("Nummer")
If Not dbc.Reader.IsDBNull(1) Then proj.KopfNummer = dbc.Reader("KopfNummer")
If Not dbc.Reader.IsDBNull(2) Then proj.Anwender = dbc.Reader("Anwender").ToString()
' CInt accepts either a numeric or a Boolean value from the reader. In Visual Basic, a Boolean
' True converts to -1.
If Not dbc.Reader.IsDBNull(3) Then proj.JaNein = CInt(dbc.Reader("JaNein"))
If Not dbc.Reader.IsDBNull(4) Then proj.TStamp = dbc.Reader.GetDateTime("TStamp")
Else
' Names not listed in the Select Case are ignored. Properties of skipped or NULL columns keep
' their defaults, so Nummer stays -1.
For Each e As String In asFelder
Select Case e.Trim()
Case "NUMMER"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("Nummer")) Then proj.Nummer = dbc.Reader("Nummer")
Case "KOPFNUMMER"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("KopfNummer")) Then proj.KopfNummer = dbc.Reader("KopfNummer")
Case "ANWENDER"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("Anwender")) Then proj.Anwender = dbc.Reader("Anwender").ToString()
Case "JANEIN"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("JaNein")) Then proj.JaNein = CInt(dbc.Reader("JaNein"))
Case "TSTAMP"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("TStamp")) Then proj.TStamp = dbc.Reader.GetDateTime("TStamp")
End Select
Next
End If
' Stores the source database on each entity.
proj.Database = Datenbank
Liste.Add(proj)
End While
End If
End Using

Return Liste
End Function

''' <summary>
''' Writes this participant. When existsRecord reports no row with this Nummer and AnlegenWennNeu is
''' True, an INSERT runs. Otherwise an UPDATE keyed on Nummer runs, and it changes nothing if no row
''' exists.
''' </summary>
Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

Dim IstNeu As Boolean = altatec.Database.MySql.existsRecord("projektsteuerungteilnehmer", "Nummer", Me.Nummer, Datenbank)
Dim sSQL As String = string.Empty
If IstNeu = False And AnlegenWennNeu Then
' A participant with Nummer -1 takes the next value from ZählerID. If Datenbank is Nothing, a new
' Database instance supplies the counter.
If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("projektsteuerungteilnehmer")

' TStamp is omitted so the column default fills it. JaNein is written as a plain integer, and a
' Nothing Anwender is written as an empty string.
sSQL = "INSERT INTO projektsteuerungteilnehmer(Nummer, KopfNummer, Anwender, JaNein) VALUES (" & Me.Nummer & ", " & Me.KopfNummer & ", '" & MySqlHelper.EscapeString(If(Me.Anwender, "")) & "', " & Me.JaNein & ");"
Else
' TStamp is not changed on update.
sSQL = "UPDATE projektsteuerungteilnehmer SET Nummer = " & Me.Nummer & ", KopfNummer = " & Me.KopfNummer & ", Anwender = '" & MySqlHelper.EscapeString(If(Me.Anwender, "")) & "', JaNein = " & Me.JaNein & " WHERE Nummer = " & Me.Nummer & ";"
End If


' A zero result from ExecuteNonQuery becomes False, and any other value becomes True.
Return CBool(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
End Function

Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
' Deletes by Nummer. The result is converted to Boolean as in Update.
Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM projektsteuerungteilnehmer WHERE Nummer = " & Me.Nummer,Datenbank))
End Function

#End Region
End Class
