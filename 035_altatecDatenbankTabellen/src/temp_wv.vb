Imports System
Imports System.Collections.ObjectModel

Imports altatec.MVVM
Imports altatec.Database.Database
Imports altatec.Database.MySql

''' <summary>
''' Maps rows of the temp_wv table onto change-notifying objects and writes them back. Gettemp_wv
''' builds a SELECT from a field list and optional WHERE text, reads each row through GetContainer
''' into a new instance, and tags it with the database it came from. Update and Delete act on the
''' row whose Nummer equals this instance's number. Update inserts or updates depending on whether
''' that row exists, drawing a new number from ZählerID when Nummer is still -1. Text values pass
''' through SqlText before being placed inline in the SQL.
''' </summary>
Public Class temp_wv
  Inherits EntitieBase
''' <summary>
''' Leaves every field at its default, so Nummer stays -1 until it is set or loaded.
''' </summary>
Public Sub New()
End Sub

Public Sub New(ByVal nummer As Long, _
ByVal computername As String, _
ByVal anwender As String, _
ByVal user As String, _
ByVal drucktyp As String, _
ByVal wvdatum As Date, _
ByVal aktionkdn As Long, _
ByVal aktionint As Long, _
ByVal eigenekdn As Long, _
ByVal eigeneint As Long, _
ByVal uhrzeit As Long, _
ByVal tstamp As Date)

' Writes the backing fields directly, so building an instance this way raises no change
' notifications.
_Nummer = nummer
_ComputerName = computername
_Anwender = anwender
_User = user
_DruckTyp = drucktyp
_WVDatum = wvdatum
_AktionKdn = aktionkdn
_AktionInt = aktionint
_EigeneKdn = eigenekdn
_EigeneInt = eigeneint
_Uhrzeit = uhrzeit
_TStamp = tstamp


End Sub

#Region "public"

''' <summary>
''' -1 means no number has been assigned yet. Update replaces it with a counter value before
''' inserting. Gettemp_wv leaves it at -1 when the column is null or not selected.
''' </summary>
Private _Nummer As Long =-1
Public Property Nummer As Long
Get
Return _Nummer
End Get
Set(value As Long)
_Nummer = value
' The name passed must equal the property name for bound listeners to pick up the change; the same
' holds in each setter below.
NotifyPropertyChanged("Nummer")
End Set
End Property

Private _ComputerName As String
Public Property ComputerName As String
Get
Return _ComputerName
End Get
Set(value As String)
_ComputerName = value
NotifyPropertyChanged("ComputerName")
End Set
End Property

Private _Anwender As String
Public Property Anwender As String
Get
Return _Anwender
End Get
Set(value As String)
_Anwender = value
NotifyPropertyChanged("Anwender")
End Set
End Property

Private _User As String
Public Property User As String
Get
Return _User
End Get
Set(value As String)
_User = value
NotifyPropertyChanged("User")
End Set
End Property

Private _DruckTyp As String
Public Property DruckTyp As String
Get
Return _DruckTyp
End Get
Set(value As String)
_DruckTyp = value
NotifyPropertyChanged("DruckTyp")
End Set
End Property

Private _WVDatum As Date
Public Property WVDatum As Date
Get
Return _WVDatum
End Get
Set(value As Date)
_WVDatum = value
NotifyPropertyChanged("WVDatum")
End Set
End Property

Private _AktionKdn As Long
Public Property AktionKdn As Long
Get
Return _AktionKdn
End Get
Set(value As Long)
_AktionKdn = value
NotifyPropertyChanged("AktionKdn")
End Set
End Property

Private _AktionInt As Long
Public Property AktionInt As Long
Get
Return _AktionInt
End Get
Set(value As Long)
_AktionInt = value
NotifyPropertyChanged("AktionInt")
End Set
End Property

Private _EigeneKdn As Long
Public Property EigeneKdn As Long
Get
Return _EigeneKdn
End Get
Set(value As Long)
_EigeneKdn = value
NotifyPropertyChanged("EigeneKdn")
End Set
End Property

Private _EigeneInt As Long
Public Property EigeneInt As Long
Get
Return _EigeneInt
End Get
Set(value As Long)
_EigeneInt = value
NotifyPropertyChanged("EigeneInt")
End Set
End Property

Private _Uhrzeit As Long
Public Property Uhrzeit As Long
Get
Return _Uhrzeit
End Get
Set(value As Long)
_Uhrzeit = value
NotifyPropertyChanged("Uhrzeit")
End Set
End Property

''' <summary>
''' Filled by Gettemp_wv but absent from both the INSERT and the UPDATE in Update, so a changed
''' value is not written back there.
''' </summary>
Private _TStamp As Date
Public Property TStamp As Date
Get
Return _TStamp
End Get
Set(value As Date)
_TStamp = value
NotifyPropertyChanged("TStamp")
End Set
End Property

''' <summary>
''' sFelder is either "*" or a comma-separated column list that goes verbatim into the SELECT.
''' WhereBediengung is raw condition text, or an empty string for no filter. A query with no rows
''' yields an empty collection.
''' </summary>
Public Function Gettemp_wv(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of temp_wv)

Dim Tabelle As New ObservableCollection(Of temp_wv)
altatecClient.Init(Nothing)

Dim sSQLBefehl As String = String.empty

' Normalised copy used only to choose which properties to fill: "temp_wv.Nummer, User" becomes
' "NUMMER" and " USER", and the loop trims the space. The SQL itself still uses sFelder unchanged.
Dim aFelder() As String = Split(sFelder.ToUpper.replace("TEMP_WV.",""), ",")

If sFelder = "*" Then
  If WhereBediengung = string.empty then
    sSQLBefehl = "SELECT * FROM temp_wv;"
  Else
    sSQLBefehl = string.format("SELECT * FROM temp_wv WHERE {0}; ",WhereBediengung)
  End If
else
  If WhereBediengung = string.empty then
    sSQLBefehl = string.format("SELECT {0} FROM temp_wv;",sFelder)
  else
    sSQLBefehl = string.format("SELECT {0} FROM temp_wv WHERE {1}; ",sFelder,  WhereBediengung)
  End If
End If
' This block sets the statement that is actually run, replacing the one built above. With "*" it
' produces the same text, e.g. "SELECT * FROM temp_wv;".
If WhereBediengung = string.empty then
  sSQLBefehl = string.format("SELECT {0} FROM temp_wv;",sFelder)
 else
  sSQLBefehl = string.format("SELECT {0} FROM temp_wv WHERE {1}; ",sFelder,  WhereBediengung)
End If

' The Using block disposes the container, and with it the reader, once all rows have been read.
Using Connection = GetContainer(sSQLBefehl, Datenbank)
  If Connection.Reader.HasRows Then
  	While Connection.Reader.Read
  	  Dim entry As New temp_wv
    	' For "*" the null checks go by position 0 to 11, so they assume the columns arrive in the
    	' order Nummer through TStamp. The values themselves are read by name.
    	If sFelder = "*" Then
    		If not Connection.reader.IsDBNull(0) Then
          entry.Nummer = Connection.Reader("Nummer")
        End If
    		If not Connection.reader.IsDBNull(1) Then
          entry.ComputerName = Connection.reader.Item("ComputerName").ToString
        End If
    		If not Connection.reader.IsDBNull(2) Then
          entry.Anwender = Connection.reader.Item("Anwender").ToString
        End If
    		If not Connection.reader.IsDBNull(3) Then
          entry.User = Connection.reader.Item("User").ToString
        End If
    		If not Connection.reader.IsDBNull(4) Then
          entry.DruckTyp = Connection.reader.Item("DruckTyp").ToString
        End If
    		If not Connection.reader.IsDBNull(5) Then
          entry.WVDatum = Connection.reader.GetDateTime("WVDatum")
        End If
    		If not Connection.reader.IsDBNull(6) Then
          entry.AktionKdn = Connection.Reader("AktionKdn")
        End If
    		If not Connection.reader.IsDBNull(7) Then
          entry.AktionInt = Connection.Reader("AktionInt")
        End If
    		If not Connection.reader.IsDBNull(8) Then
          entry.EigeneKdn = Connection.Reader("EigeneKdn")
        End If
    		If not Connection.reader.IsDBNull(9) Then
          entry.EigeneInt = Connection.Reader("EigeneInt")
        End If
    		If not Connection.reader.IsDBNull(10) Then
          entry.Uhrzeit = Connection.Reader("Uhrzeit")
        End If
    		If not Connection.reader.IsDBNull(11) Then
          entry.TStamp = Connection.reader.GetDateTime("TStamp")
        End If
    	Else
    		' Only names matching a case below are filled. Any other name is ignored, and the
    		' property keeps its default, e.g. 0 for the Long fields.
    		For Each sFeld As String In aFelder
    			sFeld = sFeld.Trim
    			Select Case sFeld
    			  Case "NUMMER"
              ' GetOrdinal finds the column by name, so the order of the list does not matter as
              ' long as each listed column is in the result.
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("Nummer")) Then
                entry.Nummer = Connection.Reader("Nummer")
              End If
    			  Case "COMPUTERNAME"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("ComputerName")) Then
                entry.ComputerName = Connection.reader.Item("ComputerName").ToString
              End If
    			  Case "ANWENDER"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("Anwender")) Then
                entry.Anwender = Connection.reader.Item("Anwender").ToString
              End If
    			  Case "USER"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("User")) Then
                entry.User = Connection.reader.Item("User").ToString
              End If
    			  Case "DRUCKTYP"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("DruckTyp")) Then
                entry.DruckTyp = Connection.reader.Item("DruckTyp").ToString
              End If
    			  Case "WVDATUM"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("WVDatum")) Then
                entry.WVDatum = Connection.reader.GetDateTime("WVDatum")
              End If
    			  Case "AKTIONKDN"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("AktionKdn")) Then
                entry.AktionKdn = Connection.Reader("AktionKdn")
              End If
    			  Case "AKTIONINT"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("AktionInt")) Then
                entry.AktionInt = Connection.Reader("AktionInt")
              End If
    			  Case "EIGENEKDN"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("EigeneKdn")) Then
                entry.EigeneKdn = Connection.Reader("EigeneKdn")
              End If
    			  Case "EIGENEINT"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("EigeneInt")) Then
                entry.EigeneInt = Connection.Reader("EigeneInt")
              End If
    			  Case "UHRZEIT"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("Uhrzeit")) Then
                entry.Uhrzeit = Connection.Reader("Uhrzeit")
              End If
    			  Case "TSTAMP"
              If not Connection.reader.IsDBNull(Connection.reader.GetOrdinal("TStamp")) Then
                entry.TStamp = Connection.reader.GetDateTime("TStamp")
              End If
    			End Select
    		Next
    	End If
    	' Each entry carries the database it was read from.
    	entry.Database = Datenbank
    	Tabelle.Add(entry)
    End While
	End If
	End Using
	Return Tabelle
End Function

''' <summary>
''' Returns True when ExecuteNonQuery gives a nonzero result. AnlegenWennNeu only decides whether a
''' missing row is inserted. If the row is missing and the flag is False, the UPDATE below runs and
''' matches no row.
''' </summary>
Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

Dim DatensatzExistiert As Boolean = existsRecord("temp_wv", "Nummer", Me.Nummer, Datenbank)

Dim sSQLBefehl As String =String.empty

If DatensatzExistiert = False And AnlegenWennNeu = True Then
 ' When Datenbank is Nothing, a new Database instance supplies the counter. Assigning through the
 ' property also raises a notification, and the INSERT then reads the new number from _Nummer.
 If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("temp_wv")
' Text and date values are quoted, while numbers are concatenated unquoted. TStamp is not in the
' column list.
sSQLBefehl = "INSERT INTO temp_wv(" & _
"Nummer, ComputerName, Anwender, User, DruckTyp, WVDatum, AktionKdn, AktionInt, EigeneKdn, EigeneInt, Uhrzeit" & _
") VALUES (" & _
_Nummer & ", " & _
"'" & SqlText(_ComputerName) & "', " & _
"'" & SqlText(_Anwender) & "', " & _
"'" & SqlText(_User) & "', " & _
"'" & SqlText(_DruckTyp) & "', " & _
"'" & SqlDatum(_WVDatum) & "', " & _
_AktionKdn & ", " & _
_AktionInt & ", " & _
_EigeneKdn & ", " & _
_EigeneInt & ", " & _
_Uhrzeit & ");"
Else
' Nummer is set to its own value, since the WHERE clause matches on the same number.
sSQLBefehl = "UPDATE temp_wv SET " & _
"Nummer = " & _Nummer & ", " & _
"ComputerName = '" & SqlText(_ComputerName) & "', " & _
"Anwender = '" & SqlText(_Anwender) & "', " & _
"User = '" & SqlText(_User) & "', " & _
"DruckTyp = '" & SqlText(_DruckTyp) & "', " & _
"WVDatum = '" & SqlDatum(_WVDatum) & "', " & _
"AktionKdn = " & _AktionKdn & ", " & _
"AktionInt = " & _AktionInt & ", " & _
"EigeneKdn = " & _EigeneKdn & ", " & _
"EigeneInt = " & _EigeneInt & ", " & _
"Uhrzeit = " & _Uhrzeit & " " & _
"WHERE Nummer = " & _Nummer & ";"
End If

Return Convert.ToBoolean(ExecuteNonQuery(sSQLBefehl, Datenbank))

End Function

Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

' Removes the row whose Nummer equals this instance's number. An instance still at -1 only matches
' a row stored with that number.
Dim sSQLBefehl As String = "DELETE FROM temp_wv WHERE Nummer = " & _Nummer
Return Convert.ToBoolean(ExecuteNonQuery(sSQLBefehl, Datenbank))

End Function

#End Region

Private Shared Function SqlText(ByVal value As String) As String
' Nothing becomes an empty string, so a missing text is stored as '' rather than NULL. Quotes and
' backslashes are escaped for MySQL.
Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(value, String.Empty))
End Function

End Class
