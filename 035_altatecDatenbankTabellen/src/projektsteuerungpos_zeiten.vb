Imports System.ComponentModel
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.CollectionConverter
Imports MySql.Data.MySqlClient

''' <summary>
''' Spaltenname: ID /Spaltentyp: bigint(20)/ Extra: auto_increment
''' Spaltenname: PSKopf /Spaltentyp: bigint(20)/ 
''' Spaltenname: PSPos /Spaltentyp: bigint(20)/ 
''' Spaltenname: Phase /Spaltentyp: varchar(50)/ 
''' Spaltenname: TStamp /Spaltentyp: datetime/ Extra: DEFAULT CURRENT_TIMESTAMP
''' Spaltenname: Beginn /Spaltentyp: datetime/ Kommentar: Beginn = von
''' Spaltenname: Ende /Spaltentyp: datetime/ Kommentar: Ende = bis
''' </summary>
Public Class projektsteuerungpos_zeiten
Inherits MVVM.EntitieBase
#Region "Eigenschaften"
private _ID As long= -1
Private _PSKopf As long
Private _PSPos As long
Private _Phase As string
Private _TStamp As date
Private _Beginn As date
Private _Ende As date
#End Region
#Region "Konstruktoren"
Public Sub New()
End Sub
Public Sub New(ByVal id As long, ByVal pskopf As long, ByVal pspos As long, ByVal phase As string, ByVal tstamp As date, ByVal beginn As date, ByVal ende As date)
_ID = id
_PSKopf = pskopf
_PSPos = pspos
_Phase = phase
_TStamp = tstamp
_Beginn = beginn
_Ende = ende
End Sub
#End Region
#Region "get; set;"
<category("Primär")> <Browsable (False) >Public Property ID As long
Get
Return _ID
End Get
Set(value As long)
_ID = value
NotifyPropertyChanged("ID")
End Set
End Property


<category("Allgemein")>  Public Property PSKopf As long
Get
Return _PSKopf
End Get
Set(value As long)
_PSKopf = value
NotifyPropertyChanged("PSKopf")
End Set
End Property


<category("Allgemein")>  Public Property PSPos As long
Get
Return _PSPos
End Get
Set(value As long)
_PSPos = value
NotifyPropertyChanged("PSPos")
End Set
End Property


<category("Allgemein")>  Public Property Phase As string
Get
Return _Phase
End Get
Set(value As string)
_Phase = value
NotifyPropertyChanged("Phase")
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


<category("Allgemein")>  Public Property Beginn As date
Get
Return _Beginn
End Get
Set(value As date)
_Beginn = value
NotifyPropertyChanged("Beginn")
End Set
End Property


<category("Allgemein")>  Public Property Ende As date
Get
Return _Ende
End Get
Set(value As date)
_Ende = value
NotifyPropertyChanged("Ende")
End Set
End Property

#End Region
#Region "Methoden"
 Public Function Getprojektsteuerungpos_zeiten(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As  ObservableCollection(of projektsteuerungpos_zeiten)
Dim Liste As New ObservableCollection(Of projektsteuerungpos_zeiten)
altatecClient.Init(Nothing)
Dim SQL As String = String.Empty
Dim asFelder As String() = Split( sFelder.ToUpper().Replace ("PROJEKTSTEUERUNGPOS_ZEITEN.", "") , ",")
' SQL zusammenbauen
If sFelder = "*" Then
If WhereBediengung = String.Empty Then
SQL = "SELECT * FROM projektsteuerungpos_zeiten;"
Else
SQL =   String.Format("SELECT * FROM projektsteuerungpos_zeiten WHERE {0}; ", WhereBediengung)
End If
Else
If WhereBediengung = String.Empty Then
SQL = String.Format("SELECT {0} FROM projektsteuerungpos_zeiten;", sFelder)
Else
SQL = String.Format ("SELECT {0} FROM projektsteuerungpos_zeiten WHERE {1}; ", sFelder, WhereBediengung)
End If
End If
If WhereBediengung = String.Empty Then
SQL = String.Format("SELECT {0} FROM projektsteuerungpos_zeiten;", sFelder)
Else
SQL = String.Format ("SELECT {0} FROM projektsteuerungpos_zeiten WHERE {1}; ", sFelder, WhereBediengung)
End If

Using dbc As DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
If dbc.Reader.HasRows Then
While dbc.Reader.Read()
Dim proj As New projektsteuerungpos_zeiten
If sFelder = "*" Then
If Not dbc.Reader.IsDBNull(0) Then proj.ID = dbc.Reader("ID")
If Not dbc.Reader.IsDBNull(1) Then proj.PSKopf = dbc.Reader("PSKopf")
If Not dbc.Reader.IsDBNull(2) Then proj.PSPos = dbc.Reader("PSPos")
If Not dbc.Reader.IsDBNull(3) Then proj.Phase = dbc.Reader("Phase").ToString()
If Not dbc.Reader.IsDBNull(4) Then proj.TStamp = dbc.Reader.GetDateTime("TStamp")
If Not dbc.Reader.IsDBNull(5) Then proj.Beginn = dbc.Reader.GetDateTime("Beginn")
If Not dbc.Reader.IsDBNull(6) Then proj.Ende = dbc.Reader.GetDateTime("Ende")
Else
For Each e As String In asFelder
Select Case e.Trim()
Case "ID"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("ID")) Then proj.ID = dbc.Reader("ID")
Case "PSKOPF"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("PSKopf")) Then proj.PSKopf = dbc.Reader("PSKopf")
Case "PSPOS"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("PSPos")) Then proj.PSPos = dbc.Reader("PSPos")
Case "PHASE"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("Phase")) Then proj.Phase = dbc.Reader("Phase").ToString()
Case "TSTAMP"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("TStamp")) Then proj.TStamp = dbc.Reader.GetDateTime("TStamp")
Case "BEGINN"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("Beginn")) Then proj.Beginn = dbc.Reader.GetDateTime("Beginn")
Case "ENDE"
If Not dbc.Reader.IsDBNull(dbc.Reader.GetOrdinal("Ende")) Then proj.Ende = dbc.Reader.GetDateTime("Ende")
End Select
Next
End If
proj.Database = Datenbank
Liste.Add(proj)
End While
End If
End Using

Return Liste
End Function

Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

Dim IstNeu As Boolean = altatec.Database.MySql.existsRecord("projektsteuerungpos_zeiten", "ID", Me.ID, Datenbank)
Dim sSQL As String = string.Empty
If IstNeu = False And AnlegenWennNeu Then
If Me.ID = -1 Then Me.ID = If(Datenbank, New altatec.Database.Database()).ZählerID("projektsteuerungpos_zeiten")

sSQL = "INSERT INTO projektsteuerungpos_zeiten(ID, PSKopf, PSPos, Phase, Beginn, Ende) VALUES (" & Me.ID & ", " & Me.PSKopf & ", " & Me.PSPos & ", '" & MySqlHelper.EscapeString(If(Me.Phase, "")) & "', '" & SqlDatum(Me.Beginn) & "', '" & SqlDatum(Me.Ende) & "');"
Else
sSQL = "UPDATE projektsteuerungpos_zeiten SET ID = " & Me.ID & ", PSKopf = " & Me.PSKopf & ", PSPos = " & Me.PSPos & ", Phase = '" & MySqlHelper.EscapeString(If(Me.Phase, "")) & "', Beginn = '" & SqlDatum(Me.Beginn) & "', Ende = '" & SqlDatum(Me.Ende) & "' WHERE ID = " & Me.ID & ";"
End If


Return CBool(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
End Function

Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM projektsteuerungpos_zeiten WHERE ID = " & Me.ID,Datenbank))
End Function

#End Region
End Class
