Imports altatec.MVVM
Imports System.Xml.Serialization
Imports altatec.Database.Database
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports Altatec.Database

Public Class montageberichte_stunden
    Inherits altatec.MVVM.EntitieBase

#Region "Properties"
''' <summary>
''' A value of -1 marks an entry without an assigned number: Update then draws a new one from the
''' counter before inserting.
''' </summary>
Private _InterneNummer As Long = -1
Private _FehlendeStunden As Double
Private _EingetrageneStunden As Double
Private _TStamp As DateTime


    Public Property InterneNummer As Long
        Get
            return Me._InterneNummer
        End Get
        Set(ByVal Value As Long)
            Me._InterneNummer = Value
 NotifyPropertyChanged("InterneNummer")
        End Set
    End Property
    Public Property FehlendeStunden As Double
        Get
            return Me._FehlendeStunden
        End Get
        Set(ByVal Value As Double)
            Me._FehlendeStunden = Value
 NotifyPropertyChanged("FehlendeStunden")
        End Set
    End Property
    Public Property EingetrageneStunden As Double
        Get
            return Me._EingetrageneStunden
        End Get
        Set(ByVal Value As Double)
            Me._EingetrageneStunden = Value
 NotifyPropertyChanged("EingetrageneStunden")
        End Set
    End Property
    Public Property TStamp As DateTime
        Get
            return Me._TStamp
        End Get
        Set(ByVal Value As DateTime)
            Me._TStamp = Value
 NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New ()
    MyBase.New
    End Sub

     ''' <summary>
     ''' Assigns the backing fields directly, so no change notifications are raised while the object
     ''' is being built.
     ''' </summary>
     Public Sub New (internenummer As Long, fehlendestunden As Double, eingetragenestunden As Double, tstamp As DateTime)
        Me._InterneNummer = internenummer
Me._FehlendeStunden = fehlendestunden
Me._EingetrageneStunden = eingetragenestunden
Me._TStamp = tstamp
    End Sub
#End Region

#Region "Methoden"
''' <summary>
''' Runs a SELECT on montageberichte_stunden and returns one object per row, with each object bound
''' to the given database. Either argument is placed into the SQL text exactly as given.
''' </summary>
Public Function Getmontageberichte_stunden(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of montageberichte_stunden)
Dim Items As New ObservableCollection (Of montageberichte_stunden)
altatecClient.Init(Nothing)
Dim SQLBefehl as String = String.Empty
' The field list is upper-cased, the table prefix is removed and the result is split at commas.
' For example, "montageberichte_stunden.TStamp, FehlendeStunden" gives "TSTAMP" and "
' FEHLENDESTUNDEN", and the stray space is trimmed in the Select Case below.
Dim aSplit() As String = Split(sFelder.ToUpper.Replace("MONTAGEBERICHTE_STUNDEN.", ""), ",")
If sFelder = "*" Then
If WhereBediengung = string.Empty Then
	SQLBefehl = "SELECT * FROM montageberichte_stunden;"
Else
	SQLBefehl = string.format("SELECT * FROM montageberichte_stunden WHERE {0}; ", WhereBediengung)
End If
Else
If WhereBediengung = string.Empty Then
	SQLBefehl = string.format("SELECT {0} FROM montageberichte_stunden;", sFelder )
Else
	SQLBefehl = string.format("SELECT {0} FROM montageberichte_stunden WHERE {1}; ", sFelder, WhereBediengung )
End If
End If

' This command is the one that is sent to the database. For sFelder "*" it gives the same SELECT *
' text as the branch above.
If WhereBediengung = string.Empty Then
SQLBefehl = string.format("SELECT {0} FROM montageberichte_stunden;", sFelder )
Else
SQLBefehl = string.format("SELECT {0} FROM montageberichte_stunden WHERE {1}; ", sFelder, WhereBediengung )
End If

Using Db as DisposableContainer = altatec.Database.MySql.GetContainer(SQLBefehl, Datenbank)
If db.Reader.HasRows Then
	Do While db.Reader.Read
		Dim aitem As New montageberichte_stunden ()
		' With "*", NULL checks use ordinals 0 to 3, so they assume the columns come back in the
		' order InterneNummer, FehlendeStunden, EingetrageneStunden, TStamp. The values themselves
		' are read by name.
		If sFelder = "*" Then
			If db.Reader.IsDBNull(0) = False Then aitem.InterneNummer = CType(db.Reader("InterneNummer"), Long)
			If db.Reader.IsDBNull(1) = False Then aitem.FehlendeStunden = CType(db.Reader("FehlendeStunden"), Double)
			If db.Reader.IsDBNull(2) = False Then aitem.EingetrageneStunden = CType(db.Reader("EingetrageneStunden"), Double)
			If db.Reader.IsDBNull(3) = False Then aitem.TStamp = db.Reader.GetDateTime("TStamp")
		Else
			' Only the listed columns are copied. Any field not requested keeps its default, so
			' InterneNummer stays -1 and the hour fields stay 0.
			For Each sFeld As String In aSplit
				Select Case sFeld.Trim
					Case "INTERNENUMMER"
						If db.Reader.IsDBNull(db.Reader.GetOrdinal("InterneNummer")) = False Then aitem.InterneNummer = CType(db.Reader("InterneNummer"), Long)
					Case "FEHLENDESTUNDEN"
						If db.Reader.IsDBNull(db.Reader.GetOrdinal("FehlendeStunden")) = False Then aitem.FehlendeStunden = CType(db.Reader("FehlendeStunden"), Double)
					Case "EINGETRAGENESTUNDEN"
						If db.Reader.IsDBNull(db.Reader.GetOrdinal("EingetrageneStunden")) = False Then aitem.EingetrageneStunden = CType(db.Reader("EingetrageneStunden"), Double)
					Case "TSTAMP"
						If db.Reader.IsDBNull(db.Reader.GetOrdinal("TStamp")) = False Then aitem.TStamp = db.Reader.GetDateTime("TStamp")
				End Select
			Next
		End If
		' Each loaded item keeps the database it came from.
		aitem.Database = Datenbank
			Items.add(aitem)
	Loop
End If
End Using
Return Items
End Function

    ''' <summary>
    ''' Decides between INSERT and UPDATE by checking whether a row with this InterneNummer already
    ''' exists. The result of ExecuteNonQuery is returned unchanged.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank as altatec.Database.Database) As Boolean
Dim bstatus As Boolean = altatec.Database.MySql.existsRecord("montageberichte_stunden","InterneNummer",Me.InterneNummer, Datenbank)
Dim sBefehl As String = string.Empty
' An INSERT happens only when the row is missing and AnlegenWennNeu is True. A missing row with
' AnlegenWennNeu False still goes to the UPDATE branch, whose WHERE clause then matches nothing.
If bStatus = False and AnlegenWennNeu = True then
If Me.InterneNummer = -1 Then
	' If Datenbank is Nothing, a new Database instance supplies the counter.
	Me.InterneNummer = If(Datenbank, new altatec.Database.Database()).ZählerID("montageberichte_stunden")
End If
' TStamp is not written here. Hour values use the invariant culture, so 2.5 is written as "2.5"
' and not "2,5", which would split the VALUES list.
sBefehl = "INSERT INTO montageberichte_stunden(InterneNummer, FehlendeStunden, EingetrageneStunden) VALUES (" & Me.InterneNummer & ", " & Me.FehlendeStunden.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & Me.EingetrageneStunden.ToString(Globalization.CultureInfo.InvariantCulture) & ");"
Else
sBefehl = "UPDATE montageberichte_stunden SET InterneNummer = " & Me.InterneNummer & ", FehlendeStunden = " & Me.FehlendeStunden.ToString(Globalization.CultureInfo.InvariantCulture) & ", EingetrageneStunden = " & Me.EingetrageneStunden.ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE InterneNummer = " & Me.InterneNummer & ";"
End If
Return altatec.Database.MySql.ExecuteNonQuery(sBefehl, Datenbank)
    End Function

Public Function Delete( Datenbank as altatec.Database.Database) As Boolean
' Rows are removed by InterneNummer. An unsaved object (-1) targets the row with number -1.
Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM montageberichte_stunden WHERE InterneNummer = " & Me.InterneNummer, Datenbank)
End Function

#End Region

End Class
