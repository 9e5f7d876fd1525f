Imports altatec.MVVM
Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Klasse zum Verwalten der Tabelle g_notizen
''' </summary>
Public Class g_notizen
Inherits EntitieBase
''' <summary>
''' The value -1 means no database key has been assigned yet. Update replaces it with a counter
''' value before inserting, so a new object must keep -1 until it is first saved.
''' </summary>
Private _Nummer as long = -1
Private _ALTATECNummer as long
Private _Bemerkungen as string
Private _Anwender as string
Private _Uhrzeit as date
Private _WAV as string
''' <summary>
''' Held as a number and written into the SQL without quotes, unlike the text fields.
''' </summary>
Private _Privat as integer
Private _Betreff as string
Private _Projektnummer as string
Private _ProjektStatus as string
Private _ProjektNaechsteAktionDurch as string
Private _ArtDesAnrufs as string
Private _SicherheitsStufe as integer
Private _Ue48 as long
Private _Ue49 as integer
Private _Ue50 as long
Private _ASP as string
Private _ScannDatei as string
Private _ASPNummer as long
''' <summary>
''' TStamp is filled when records are read, but neither the INSERT nor the UPDATE in Update writes
''' it back.
''' </summary>
Private _TStamp as date
Private _ALTATECNummer2 as long
Private _ALTATECNummer3 as long
Private _ALTATECNummer4 as long
Private _ALTATECNummer5 as long
Private _ALTATECNummer6 as long
Private _ALTATECNummer7 as long
Private _ALTATECNummer8 as long
''' <summary>
''' Konstruktor der Klasse g_notizen
''' </summary>
Public Sub New()
End Sub
''' <summary>
''' Konstruktor der Klasse g_notizen
''' </summary>
''' <param name="nummer">Initialisiert die Eigenschaft Nummer.</param>
''' <param name="emisnummer">Initialisiert die Eigenschaft ALTATECNummer.</param>
''' <param name="bemerkungen">Initialisiert die Eigenschaft Bemerkungen.</param>
''' <param name="anwender">Initialisiert die Eigenschaft Anwender.</param>
''' <param name="uhrzeit">Initialisiert die Eigenschaft Uhrzeit.</param>
''' <param name="wav">Initialisiert die Eigenschaft WAV.</param>
''' <param name="privat">Initialisiert die Eigenschaft Privat.</param>
''' <param name="betreff">Initialisiert die Eigenschaft Betreff.</param>
''' <param name="projektnummer">Initialisiert die Eigenschaft Projektnummer.</param>
''' <param name="projektstatus">Initialisiert die Eigenschaft ProjektStatus.</param>
''' <param name="projektnaechsteaktiondurch">Initialisiert die Eigenschaft ProjektNaechsteAktionDurch.</param>
''' <param name="artdesanrufs">Initialisiert die Eigenschaft ArtDesAnrufs.</param>
''' <param name="sicherheitsstufe">Initialisiert die Eigenschaft SicherheitsStufe.</param>
''' <param name="ue48">Initialisiert die Eigenschaft Ue48.</param>
''' <param name="ue49">Initialisiert die Eigenschaft Ue49.</param>
''' <param name="ue50">Initialisiert die Eigenschaft Ue50.</param>
''' <param name="asp">Initialisiert die Eigenschaft ASP.</param>
''' <param name="scanndatei">Initialisiert die Eigenschaft ScannDatei.</param>
''' <param name="aspnummer">Initialisiert die Eigenschaft ASPNummer.</param>
''' <param name="tstamp">Initialisiert die Eigenschaft TStamp.</param>
''' <param name="emisnummer2">Initialisiert die Eigenschaft ALTATECNummer2.</param>
''' <param name="emisnummer3">Initialisiert die Eigenschaft ALTATECNummer3.</param>
''' <param name="emisnummer4">Initialisiert die Eigenschaft ALTATECNummer4.</param>
''' <param name="emisnummer5">Initialisiert die Eigenschaft ALTATECNummer5.</param>
''' <param name="emisnummer6">Initialisiert die Eigenschaft ALTATECNummer6.</param>
''' <param name="emisnummer7">Initialisiert die Eigenschaft ALTATECNummer7.</param>
''' <param name="emisnummer8">Initialisiert die Eigenschaft ALTATECNummer8.</param>
Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal bemerkungen As String, ByVal anwender As String, ByVal uhrzeit As Date, ByVal wav As String, ByVal privat As Integer, ByVal betreff As String, ByVal projektnummer As String, ByVal projektstatus As String, ByVal projektnaechsteaktiondurch As String, ByVal artdesanrufs As String, ByVal sicherheitsstufe As Integer, ByVal ue48 As Long, ByVal ue49 As Integer, ByVal ue50 As Long, ByVal asp As String, ByVal scanndatei As String, ByVal aspnummer As Long, ByVal tstamp As Date, ByVal emisnummer2 As Long, ByVal emisnummer3 As Long, ByVal emisnummer4 As Long, ByVal emisnummer5 As Long, ByVal emisnummer6 As Long, ByVal emisnummer7 As Long, ByVal emisnummer8 As Long)
' Values are copied into the fields without raising change notifications. The emisnummer
' parameters feed the ALTATECNummer fields. Passing -1 as nummer keeps the object on the insert
' path of Update.
_Nummer = nummer
_ALTATECNummer = emisnummer
_Bemerkungen = bemerkungen
_Anwender = anwender
_Uhrzeit = uhrzeit
_WAV = wav
_Privat = privat
_Betreff = betreff
_Projektnummer = projektnummer
_ProjektStatus = projektstatus
_ProjektNaechsteAktionDurch = projektnaechsteaktiondurch
_ArtDesAnrufs = artdesanrufs
_SicherheitsStufe = sicherheitsstufe
_Ue48 = ue48
_Ue49 = ue49
_Ue50 = ue50
_ASP = asp
_ScannDatei = scanndatei
_ASPNummer = aspnummer
_TStamp = tstamp
_ALTATECNummer2 = emisnummer2
_ALTATECNummer3 = emisnummer3
_ALTATECNummer4 = emisnummer4
_ALTATECNummer5 = emisnummer5
_ALTATECNummer6 = emisnummer6
_ALTATECNummer7 = emisnummer7
_ALTATECNummer8 = emisnummer8
End Sub
''' <summary>
''' Nummer 
''' </summary>
Property Nummer() As long
Get
Return _Nummer
End Get
Set(value As long)
' Each setter stores the value and then raises NotifyPropertyChanged with the property's own name.
' That string must match the property name exactly, or bound listeners will not refresh.
_Nummer = value
' Reading rows calls this setter, so a notification is raised for every column that is filled.
NotifyPropertyChanged("Nummer")
End Set
End Property
''' <summary>
''' ALTATECNummer 
''' </summary>
Property ALTATECNummer() As long
Get
Return _ALTATECNummer
End Get
Set(value As long)
_ALTATECNummer = value
NotifyPropertyChanged("ALTATECNummer")
End Set
End Property
''' <summary>
''' Bemerkungen 
''' </summary>
Property Bemerkungen() As string
Get
Return _Bemerkungen
End Get
Set(value As string)
_Bemerkungen = value
NotifyPropertyChanged("Bemerkungen")
End Set
End Property
''' <summary>
''' Anwender 
''' </summary>
Property Anwender() As string
Get
Return _Anwender
End Get
Set(value As string)
_Anwender = value
NotifyPropertyChanged("Anwender")
End Set
End Property
''' <summary>
''' Uhrzeit 
''' </summary>
Property Uhrzeit() As date
Get
Return _Uhrzeit
End Get
Set(value As date)
_Uhrzeit = value
NotifyPropertyChanged("Uhrzeit")
End Set
End Property
''' <summary>
''' WAV 
''' </summary>
Property WAV() As string
Get
Return _WAV
End Get
Set(value As string)
_WAV = value
NotifyPropertyChanged("WAV")
End Set
End Property
''' <summary>
''' Privat 
''' </summary>
Property Privat() As integer
Get
Return _Privat
End Get
Set(value As integer)
_Privat = value
' Privat is an integer flag column. Reading assigns the raw reader value here, and Update writes
' it back as an unquoted number.
NotifyPropertyChanged("Privat")
End Set
End Property
''' <summary>
''' Betreff 
''' </summary>
Property Betreff() As string
Get
Return _Betreff
End Get
Set(value As string)
_Betreff = value
NotifyPropertyChanged("Betreff")
End Set
End Property
''' <summary>
''' Projektnummer 
''' </summary>
Property Projektnummer() As string
Get
Return _Projektnummer
End Get
Set(value As string)
_Projektnummer = value
NotifyPropertyChanged("Projektnummer")
End Set
End Property
''' <summary>
''' ProjektStatus 
''' </summary>
Property ProjektStatus() As string
Get
Return _ProjektStatus
End Get
Set(value As string)
_ProjektStatus = value
NotifyPropertyChanged("ProjektStatus")
End Set
End Property
''' <summary>
''' ProjektNaechsteAktionDurch 
''' </summary>
Property ProjektNaechsteAktionDurch() As string
Get
Return _ProjektNaechsteAktionDurch
End Get
Set(value As string)
_ProjektNaechsteAktionDurch = value
NotifyPropertyChanged("ProjektNaechsteAktionDurch")
End Set
End Property
''' <summary>
''' ArtDesAnrufs 
''' </summary>
Property ArtDesAnrufs() As string
Get
Return _ArtDesAnrufs
End Get
Set(value As string)
_ArtDesAnrufs = value
NotifyPropertyChanged("ArtDesAnrufs")
End Set
End Property
''' <summary>
''' SicherheitsStufe 
''' </summary>
Property SicherheitsStufe() As integer
Get
Return _SicherheitsStufe
End Get
Set(value As integer)
_SicherheitsStufe = value
' SicherheitsStufe follows the same pattern as the other integer columns: it is stored unchanged
' and written unquoted in both INSERT and UPDATE.
NotifyPropertyChanged("SicherheitsStufe")
End Set
End Property
''' <summary>
''' Ue48 
''' </summary>
Property Ue48() As long
Get
Return _Ue48
End Get
Set(value As long)
_Ue48 = value
NotifyPropertyChanged("Ue48")
End Set
End Property
''' <summary>
''' Ue49 
''' </summary>
Property Ue49() As integer
Get
Return _Ue49
End Get
Set(value As integer)
_Ue49 = value
NotifyPropertyChanged("Ue49")
End Set
End Property
''' <summary>
''' Ue50 
''' </summary>
Property Ue50() As long
Get
Return _Ue50
End Get
Set(value As long)
_Ue50 = value
NotifyPropertyChanged("Ue50")
End Set
End Property
''' <summary>
''' ASP 
''' </summary>
Property ASP() As string
Get
Return _ASP
End Get
Set(value As string)
_ASP = value
NotifyPropertyChanged("ASP")
End Set
End Property
''' <summary>
''' ScannDatei 
''' </summary>
Property ScannDatei() As string
Get
Return _ScannDatei
End Get
Set(value As string)
_ScannDatei = value
NotifyPropertyChanged("ScannDatei")
End Set
End Property
''' <summary>
''' ASPNummer 
''' </summary>
Property ASPNummer() As long
Get
Return _ASPNummer
End Get
Set(value As long)
_ASPNummer = value
NotifyPropertyChanged("ASPNummer")
End Set
End Property
''' <summary>
''' TStamp 
''' </summary>
Property TStamp() As date
Get
Return _TStamp
End Get
Set(value As date)
_TStamp = value
' The timestamp is kept only in memory. Changing it here does not reach the table through Update.
NotifyPropertyChanged("TStamp")
End Set
End Property
''' <summary>
''' ALTATECNummer2 
''' </summary>
Property ALTATECNummer2() As long
Get
Return _ALTATECNummer2
End Get
Set(value As long)
_ALTATECNummer2 = value
NotifyPropertyChanged("ALTATECNummer2")
End Set
End Property
''' <summary>
''' ALTATECNummer3 
''' </summary>
Property ALTATECNummer3() As long
Get
Return _ALTATECNummer3
End Get
Set(value As long)
_ALTATECNummer3 = value
NotifyPropertyChanged("ALTATECNummer3")
End Set
End Property
''' <summary>
''' ALTATECNummer4 
''' </summary>
Property ALTATECNummer4() As long
Get
Return _ALTATECNummer4
End Get
Set(value As long)
_ALTATECNummer4 = value
NotifyPropertyChanged("ALTATECNummer4")
End Set
End Property
''' <summary>
''' ALTATECNummer5 
''' </summary>
Property ALTATECNummer5() As long
Get
Return _ALTATECNummer5
End Get
Set(value As long)
_ALTATECNummer5 = value
NotifyPropertyChanged("ALTATECNummer5")
End Set
End Property
''' <summary>
''' ALTATECNummer6 
''' </summary>
Property ALTATECNummer6() As long
Get
Return _ALTATECNummer6
End Get
Set(value As long)
_ALTATECNummer6 = value
NotifyPropertyChanged("ALTATECNummer6")
End Set
End Property
''' <summary>
''' ALTATECNummer7 
''' </summary>
Property ALTATECNummer7() As long
Get
Return _ALTATECNummer7
End Get
Set(value As long)
_ALTATECNummer7 = value
NotifyPropertyChanged("ALTATECNummer7")
End Set
End Property
''' <summary>
''' ALTATECNummer8 
''' </summary>
Property ALTATECNummer8() As long
Get
Return _ALTATECNummer8
End Get
Set(value As long)
_ALTATECNummer8 = value
' ALTATECNummer2 to ALTATECNummer8 each have a matching field, constructor parameter, reader case
' and SQL column. Adding another one means touching all four places.
NotifyPropertyChanged("ALTATECNummer8")
End Set
End Property
''' <summary>
''' Funktion zum Auslesen von g_notizen - Datensätzen aus der Datenbank
''' </summary>
''' <param name="sFelder">String für die Felder, die man auslesen möchte. "*" für alle Felder, Trennung mit Komma</param>
''' <param name="WhereBediengung">Where-Bedingung ohne WHERE</param>
''' <param name="Datenbank">Datenbank, aus der die Daten gelesen werde sollen</param>
''' <returns>ObservableCollection(Of g_notizen)</returns>
Public Function Getg_notizen(sFelder As String, WhereBediengung As String, Datenbank as altatec.Database.Database) As ObservableCollection(Of g_notizen)
' Returned even when nothing matches, so callers get an empty collection rather than Nothing.
Dim g_notizenList As New ObservableCollection(Of g_notizen)
' Called on every read before the query is built.
altatecClient.Init(Nothing)
Dim strSql as string = string .Empty
' This array only drives which properties get filled. It is upper-cased and stripped of any table
' prefix, so "g_notizen.Nummer, Betreff" becomes "NUMMER" and " BETREFF", and the surrounding
' spaces are trimmed later in the Select Case. The SQL itself keeps sFelder unchanged.
Dim aFelder() as sTRING = Split(sFelder.ToUpper.Replace("G_NOTIZEN.",""),",")


' The statement built in this block is replaced by the assignment that follows, whatever sFelder
' holds.
If sFelder = "*" Then
If WhereBediengung = string.Empty Then
strSql = "SELECT * FROM g_notizen;"
Else
strSql = string.Format("SELECT * FROM g_notizen WHERE {0}; ", WhereBediengung)
End If
Else
If WhereBediengung = string.Empty Then
strSql = string.Format("SELECT {0} FROM g_notizen;", sFelder)
Else
strSql = string.Format("SELECT {0} FROM g_notizen WHERE {1}; ", sFelder, WhereBediengung)
End If
End If


' This is the statement that is executed. WhereBediengung is inserted as raw text after WHERE. For
' example, sFelder "Nummer,Betreff" with WhereBediengung "Privat = 0" gives "SELECT Nummer,Betreff
' FROM g_notizen WHERE Privat = 0; ". An empty condition drops the WHERE clause. With "*", the
' result is "SELECT * FROM g_notizen;".
If WhereBediengung = string.Empty Then
strSql = string.Format("SELECT {0} FROM g_notizen;", sFelder)
Else
strSql = string.Format("SELECT {0} FROM g_notizen WHERE {1}; ", sFelder, WhereBediengung)
End if
' The Using block disposes the container when the loop finishes or an exception leaves it, so the
' reader does not outlive this call.
Using db As DisposableContainer = altatec.Database.MySql.GetContainer(strSql,Datenbank)
' No rows means no loop at all, and the empty list is returned.
If db.Reader.HasRows Then
While db.Reader.Read()
' A fresh object per row starts with Nummer -1 and default values. Any column that was not
' selected, or that is NULL, keeps that default. If Nummer was not selected, a later Update would
' treat the object as new.
Dim g_notizenObj As New g_notizen()
' This compares for exactly "*". A value such as " *" falls into the field-list branch, matches no
' case, and yields objects with every property left at its default.
If sFelder = "*" Then
' In the "*" branch the NULL checks use fixed positions 0 to 26 while the values are read by name.
' This relies on the table's column order matching the order of these lines. A reordered or
' inserted column would test the wrong column for NULL.
If db.Reader.IsDBNull(0) = False Then g_notizenObj.Nummer = db.Reader("Nummer")
If db.Reader.IsDBNull(1) = False Then g_notizenObj.ALTATECNummer = db.Reader("ALTATECNummer")
If db.Reader.IsDBNull(2) = False Then g_notizenObj.Bemerkungen = db.Reader("Bemerkungen").ToString()
If db.Reader.IsDBNull(3) = False Then g_notizenObj.Anwender = db.Reader("Anwender").ToString()
' Date columns are read with GetDateTime. Text columns are converted with ToString, and numeric
' columns are assigned from the raw reader value.
If db.Reader.IsDBNull(4) = False Then g_notizenObj.Uhrzeit = db.Reader.GetDateTime("Uhrzeit")
If db.Reader.IsDBNull(5) = False Then g_notizenObj.WAV = db.Reader("WAV").ToString()
If db.Reader.IsDBNull(6) = False Then g_notizenObj.Privat = db.Reader("Privat")
If db.Reader.IsDBNull(7) = False Then g_notizenObj.Betreff = db.Reader("Betreff").ToString()
If db.Reader.IsDBNull(8) = False Then g_notizenObj.Projektnummer = db.Reader("Projektnummer").ToString()
If db.Reader.IsDBNull(9) = False Then g_notizenObj.ProjektStatus = db.Reader("ProjektStatus").ToString()
If db.Reader.IsDBNull(10) = False Then g_notizenObj.ProjektNaechsteAktionDurch = db.Reader("ProjektNaechsteAktionDurch").ToString()
If db.Reader.IsDBNull(11) = False Then g_notizenObj.ArtDesAnrufs = db.Reader("ArtDesAnrufs").ToString()
If db.Reader.IsDBNull(12) = False Then g_notizenObj.SicherheitsStufe = db.Reader("SicherheitsStufe")
If db.Reader.IsDBNull(13) = False Then g_notizenObj.Ue48 = db.Reader("Ue48")
If db.Reader.IsDBNull(14) = False Then g_notizenObj.Ue49 = db.Reader("Ue49")
If db.Reader.IsDBNull(15) = False Then g_notizenObj.Ue50 = db.Reader("Ue50")
If db.Reader.IsDBNull(16) = False Then g_notizenObj.ASP = db.Reader("ASP").ToString()
If db.Reader.IsDBNull(17) = False Then g_notizenObj.ScannDatei = db.Reader("ScannDatei").ToString()
If db.Reader.IsDBNull(18) = False Then g_notizenObj.ASPNummer = db.Reader("ASPNummer")
If db.Reader.IsDBNull(19) = False Then g_notizenObj.TStamp = db.Reader.GetDateTime("TStamp")
If db.Reader.IsDBNull(20) = False Then g_notizenObj.ALTATECNummer2 = db.Reader("ALTATECNummer2")
If db.Reader.IsDBNull(21) = False Then g_notizenObj.ALTATECNummer3 = db.Reader("ALTATECNummer3")
If db.Reader.IsDBNull(22) = False Then g_notizenObj.ALTATECNummer4 = db.Reader("ALTATECNummer4")
If db.Reader.IsDBNull(23) = False Then g_notizenObj.ALTATECNummer5 = db.Reader("ALTATECNummer5")
If db.Reader.IsDBNull(24) = False Then g_notizenObj.ALTATECNummer6 = db.Reader("ALTATECNummer6")
If db.Reader.IsDBNull(25) = False Then g_notizenObj.ALTATECNummer7 = db.Reader("ALTATECNummer7")
If db.Reader.IsDBNull(26) = False Then g_notizenObj.ALTATECNummer8 = db.Reader("ALTATECNummer8")
Else
' Each requested name is handled on its own. A name that matches no Case is skipped silently, and
' a repeated name only reads the same column again.
For Each feld As String In aFelder
Select Case feld.Trim
Case "NUMMER"
' GetOrdinal looks up the column in the result set. A name accepted here but missing from the
' query result makes the reader throw, which aborts the whole read.
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Nummer")) = False Then g_notizenObj.Nummer = db.Reader("Nummer")
' Both the EMIS and the ALTATEC spelling of the field name fill the same ALTATECNummer property.
' The same holds for the numbered variants 2 to 8 below.
Case "EMISNUMMER", "ALTATECNUMMER"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer")) = False Then g_notizenObj.ALTATECNummer = db.Reader("ALTATECNummer")
Case "BEMERKUNGEN"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Bemerkungen")) = False Then g_notizenObj.Bemerkungen = db.Reader("Bemerkungen").ToString()
Case "ANWENDER"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Anwender")) = False Then g_notizenObj.Anwender = db.Reader("Anwender").ToString()
Case "UHRZEIT"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Uhrzeit")) = False Then g_notizenObj.Uhrzeit = db.Reader.GetDateTime("Uhrzeit")
Case "WAV"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("WAV")) = False Then g_notizenObj.WAV = db.Reader("WAV").ToString()
Case "PRIVAT"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Privat")) = False Then g_notizenObj.Privat = db.Reader("Privat")
Case "BETREFF"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Betreff")) = False Then g_notizenObj.Betreff = db.Reader("Betreff").ToString()
Case "PROJEKTNUMMER"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Projektnummer")) = False Then g_notizenObj.Projektnummer = db.Reader("Projektnummer").ToString()
Case "PROJEKTSTATUS"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ProjektStatus")) = False Then g_notizenObj.ProjektStatus = db.Reader("ProjektStatus").ToString()
Case "PROJEKTNAECHSTEAKTIONDURCH"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ProjektNaechsteAktionDurch")) = False Then g_notizenObj.ProjektNaechsteAktionDurch = db.Reader("ProjektNaechsteAktionDurch").ToString()
Case "ARTDESANRUFS"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ArtDesAnrufs")) = False Then g_notizenObj.ArtDesAnrufs = db.Reader("ArtDesAnrufs").ToString()
Case "SICHERHEITSSTUFE"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("SicherheitsStufe")) = False Then g_notizenObj.SicherheitsStufe = db.Reader("SicherheitsStufe")
Case "UE48"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Ue48")) = False Then g_notizenObj.Ue48 = db.Reader("Ue48")
Case "UE49"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Ue49")) = False Then g_notizenObj.Ue49 = db.Reader("Ue49")
Case "UE50"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("Ue50")) = False Then g_notizenObj.Ue50 = db.Reader("Ue50")
Case "ASP"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ASP")) = False Then g_notizenObj.ASP = db.Reader("ASP").ToString()
Case "SCANNDATEI"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ScannDatei")) = False Then g_notizenObj.ScannDatei = db.Reader("ScannDatei").ToString()
Case "ASPNUMMER"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ASPNummer")) = False Then g_notizenObj.ASPNummer = db.Reader("ASPNummer")
Case "TSTAMP"
' TStamp can be loaded through the field list as well, but it is never saved back by Update.
If db.Reader.IsDBNull(db.Reader.GetOrdinal("TStamp")) = False Then g_notizenObj.TStamp = db.Reader.GetDateTime("TStamp")
Case "EMISNUMMER2", "ALTATECNUMMER2"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer2")) = False Then g_notizenObj.ALTATECNummer2 = db.Reader("ALTATECNummer2")
Case "EMISNUMMER3", "ALTATECNUMMER3"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer3")) = False Then g_notizenObj.ALTATECNummer3 = db.Reader("ALTATECNummer3")
Case "EMISNUMMER4", "ALTATECNUMMER4"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer4")) = False Then g_notizenObj.ALTATECNummer4 = db.Reader("ALTATECNummer4")
Case "EMISNUMMER5", "ALTATECNUMMER5"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer5")) = False Then g_notizenObj.ALTATECNummer5 = db.Reader("ALTATECNummer5")
Case "EMISNUMMER6", "ALTATECNUMMER6"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer6")) = False Then g_notizenObj.ALTATECNummer6 = db.Reader("ALTATECNummer6")
Case "EMISNUMMER7", "ALTATECNUMMER7"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer7")) = False Then g_notizenObj.ALTATECNummer7 = db.Reader("ALTATECNummer7")
Case "EMISNUMMER8", "ALTATECNUMMER8"
If db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer8")) = False Then g_notizenObj.ALTATECNummer8 = db.Reader("ALTATECNummer8")
End Select
Next
End If
' The database the row came from is stored on each object, so later calls can refer to it.
g_notizenObj.Database = Datenbank
' Objects are added in the order the reader returns them. No ORDER BY is added here, so the order
' follows whatever the query produces.
g_notizenList.Add(g_notizenObj)
End While
End If
End Using

Return g_notizenList
End Function
''' <summary>
''' Funktion zum Anlegen bzw. Aktualisieren der Datensätze der Tabelle g_notizen
''' </summary>
''' <param name="AnlegenWennNeu">Bei True werden, falls erforderlich, anzulegende Datensätze angelegt</param>
''' <param name="Datenbank">Datenbank für Update bzw. Insert Into</param>
''' <returns>Boolean</returns>
Public Function Update(AnlegenWennNeu As bOOLEAN, Datenbank as altatec.Database.Database) As Boolean
' The existence check uses the current key. For an unsaved object with Nummer -1, the result
' depends on whether a row with that key exists.
Dim bRecordExists as boolean = altatec.Database.MySql.existsRecord("g_notizen","Nummer",_Nummer,Datenbank)
Dim strSql as string = string.Empty
' An insert happens only when the row is missing and AnlegenWennNeu is True. A missing row with
' AnlegenWennNeu False falls to the UPDATE branch, whose WHERE clause then matches no row.
If Not(bRecordExists) And AnlegenWennNeu Then
' A key is drawn from the table counter only when none was set. If Datenbank is Nothing, a newly
' created Database object supplies the counter. A key set by the caller is used as given.
If _Nummer = -1 Then _Nummer = If(Datenbank, new altatec.Database.Database()).ZählerID("g_notizen")
' Text values go through SqlText and are wrapped in single quotes. Dates go through SqlDatum, and
' numbers are concatenated directly. The column list and the value list must stay in the same
' order, and TStamp appears in neither.
strSql = "INSERT INTO g_notizen(Nummer, ALTATECNummer, Bemerkungen, Anwender, Uhrzeit, WAV, Privat, Betreff, Projektnummer, ProjektStatus, ProjektNaechsteAktionDurch, ArtDesAnrufs, SicherheitsStufe, Ue48, Ue49, Ue50, ASP, ScannDatei, ASPNummer, ALTATECNummer2, ALTATECNummer3, ALTATECNummer4, ALTATECNummer5, ALTATECNummer6, ALTATECNummer7, ALTATECNummer8) VALUES (" & _Nummer & ", " & _ALTATECNummer & ", '" & SqlText(_Bemerkungen) & "', '" & SqlText(_Anwender) & "', '" & SqlDatum(_Uhrzeit) & "', '" & SqlText(_WAV) & "', " & _Privat & ", '" & SqlText(_Betreff) & "', '" & SqlText(_Projektnummer) & "', '" & SqlText(_ProjektStatus) & "', '" & SqlText(_ProjektNaechsteAktionDurch) & "', '" & SqlText(_ArtDesAnrufs) & "', " & _SicherheitsStufe & ", " & _Ue48 & ", " & _Ue49 & ", " & _Ue50 & ", '" & SqlText(_ASP) & "', '" & SqlText(_ScannDatei) & "', " & _ASPNummer & ", " & _ALTATECNummer2 & ", " & _ALTATECNummer3 & ", " & _ALTATECNummer4 & ", " & _ALTATECNummer5 & ", " & _ALTATECNummer6 & ", " & _ALTATECNummer7 & ", " & _ALTATECNummer8 & ");"
Else
' Nummer is set to its own value and also used in the WHERE clause, so the key column is rewritten
' unchanged. Every other stored column is overwritten with the object's current values, including
' defaults for fields that were never loaded.
strSql = "UPDATE g_notizen SET Nummer = " & _Nummer & ", ALTATECNummer = " & _ALTATECNummer & ", Bemerkungen = '" & SqlText(_Bemerkungen) & "', Anwender = '" & SqlText(_Anwender) & "', Uhrzeit = '" & SqlDatum(_Uhrzeit) & "', WAV = '" & SqlText(_WAV) & "', Privat = " & _Privat & ", Betreff = '" & SqlText(_Betreff) & "', Projektnummer = '" & SqlText(_Projektnummer) & "', ProjektStatus = '" & SqlText(_ProjektStatus) & "', ProjektNaechsteAktionDurch = '" & SqlText(_ProjektNaechsteAktionDurch) & "', ArtDesAnrufs = '" & SqlText(_ArtDesAnrufs) & "', SicherheitsStufe = " & _SicherheitsStufe & ", Ue48 = " & _Ue48 & ", Ue49 = " & _Ue49 & ", Ue50 = " & _Ue50 & ", ASP = '" & SqlText(_ASP) & "', ScannDatei = '" & SqlText(_ScannDatei) & "', ASPNummer = " & _ASPNummer & ", ALTATECNummer2 = " & _ALTATECNummer2 & ", ALTATECNummer3 = " & _ALTATECNummer3 & ", ALTATECNummer4 = " & _ALTATECNummer4 & ", ALTATECNummer5 = " & _ALTATECNummer5 & ", ALTATECNummer6 = " & _ALTATECNummer6 & ", ALTATECNummer7 = " & _ALTATECNummer7 & ", ALTATECNummer8 = " & _ALTATECNummer8 & " WHERE Nummer = " & _Nummer & ";"
End If

' Assigning to the function name sets the return value. Success or failure is whatever
' ExecuteNonQuery reports for the statement.
Update = altatec.Database.MySql.ExecuteNonQuery(strSql,Datenbank)
End Function
''' <summary>
''' Funktion zum Löschen des aktuellen Datensatzes der Tabelle g_notizen
''' </summary>
''' <param name="Datenbank">Datenbasis auf der der Datensatz gelöscht werden soll</param>
''' <returns>Boolean</returns>
Public Function Delete(Datenbank as altatec.Database.Database) As Boolean
' Deletes by the object's current key only. An object that was never saved still carries -1, so
' the statement targets a row with that key.
Delete = altatec.Database.MySql.ExecuteNonQuery("DELETE FROM g_notizen WHERE Nummer = " & _Nummer , Datenbank)
End Function
''' <summary>
''' Maskiert einen Textwert für die Verwendung in einem SQL-Literal
''' </summary>
Private Shared Function SqlText(ByVal value As String) As String
' A Nothing value becomes an empty string, so unset text properties are stored as '' rather than
' NULL.
If value Is Nothing Then Return String.Empty
' MySqlHelper.EscapeString escapes quote and backslash characters, so the value stays inside the
' single-quoted literal that Update places around it.
Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
End Function
End Class
