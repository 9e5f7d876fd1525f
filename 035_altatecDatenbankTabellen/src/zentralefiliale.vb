Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel

''' <summary>
''' One row of the zentralefiliale table, built on the same pattern as zeiterfassung. ALTATECNummer1
''' is the key for existence checks, updates and deletes.
''' </summary>
Public Class zentralefiliale
  Inherits EntitieBase

  ''' <summary>
  ''' -1 marks an instance that has not been saved yet. Update replaces it with a counter value
  ''' before inserting.
  ''' </summary>
  Private _ALTATECNummer1 As Int64 = -1

  Private _ALTATECNummer2 As Int64

  Private _Firmenbezeichnung As String

  Private _TStamp As Date

  Public Sub New()

  End Sub

  ''' <summary>
  ''' The emisnummer1 and emisnummer2 parameters fill ALTATECNummer1 and ALTATECNummer2 directly,
  ''' without change notifications.
  ''' </summary>
  Public Sub New(ByVal emisnummer1 As Int64, ByVal emisnummer2 As Int64, ByVal firmenbezeichnung As String, ByVal tstamp As Date)
    _ALTATECNummer1 = emisnummer1
    _ALTATECNummer2 = emisnummer2
    _Firmenbezeichnung = firmenbezeichnung
    _TStamp = tstamp
  End Sub


  Public Property ALTATECNummer1() As Int64
    Get
      Return _ALTATECNummer1
    End Get
    Set(ByVal value As Int64)
      _ALTATECNummer1 = value
      NotifyPropertyChanged("ALTATECNummer1")
    End Set
  End Property

  Public Property ALTATECNummer2() As Int64
    Get
      Return _ALTATECNummer2
    End Get
    Set(ByVal value As Int64)
      _ALTATECNummer2 = value
      NotifyPropertyChanged("ALTATECNummer2")
    End Set
  End Property

  Public Property Firmenbezeichnung() As String
    Get
      Return _Firmenbezeichnung
    End Get
    Set(ByVal value As String)
      _Firmenbezeichnung = value
      NotifyPropertyChanged("Firmenbezeichnung")
    End Set
  End Property

  Public Property TStamp() As Date
    Get
      Return _TStamp
    End Get
    Set(ByVal value As Date)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property


  ''' <summary>
  ''' Works like Getzeiterfassung: the field list and the condition go into the SQL text unchanged,
  ''' and each row becomes a new zentralefiliale tied to Datenbank. No rows gives an empty
  ''' collection.
  ''' </summary>
  Public Function Getzentralefiliale(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of zentralefiliale)
    Dim zentralefilialeListe As New ObservableCollection(Of zentralefiliale)
    Dim SQLBefehl As String
    altatecClient.Init(Nothing)
    SQLBefehl = [String].Empty
    Dim FelderArray() As String = Split(sFelder.ToUpper().Replace("ZENTRALEFILIALE.", ""), ",")
    If sFelder = "*" Then
      If WhereBediengung = [String].Empty Then
        SQLBefehl = "SELECT * FROM zentralefiliale;"
      Else
        SQLBefehl = [String].Format("SELECT * FROM zentralefiliale WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = [String].Empty Then
        SQLBefehl = [String].Format("SELECT {0} FROM zentralefiliale;", sFelder)
      Else
        SQLBefehl = [String].Format("SELECT {0} FROM zentralefiliale WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If
    If WhereBediengung = [String].Empty Then
      SQLBefehl = [String].Format("SELECT {0} FROM zentralefiliale;", sFelder)
    Else
      SQLBefehl = [String].Format("SELECT {0} FROM zentralefiliale WHERE {1}; ", sFelder, WhereBediengung)
    End If
    Using DataContainer = altatec.Database.MySql.GetContainer(SQLBefehl, Datenbank)
      If DataContainer.Reader.HasRows Then
        While DataContainer.Reader.Read
          Dim DS As New zentralefiliale()
          ' The "*" branch tests NULL by positions 0 to 3, so it assumes the table's columns are
          ' ordered ALTATECNummer1, ALTATECNummer2, Firmenbezeichnung, TStamp.
          If sFelder = "*" Then
            If DataContainer.Reader.IsDBNull(0) = False Then
              DS.ALTATECNummer1 = CLng(DataContainer.Reader("ALTATECNummer1"))
            End If
            If DataContainer.Reader.IsDBNull(1) = False Then
              DS.ALTATECNummer2 = CLng(DataContainer.Reader("ALTATECNummer2"))
            End If
            If DataContainer.Reader.IsDBNull(2) = False Then
              DS.Firmenbezeichnung = DataContainer.Reader("Firmenbezeichnung").ToString
            End If
            If DataContainer.Reader.IsDBNull(3) = False Then
              DS.TStamp = DataContainer.Reader.GetDateTime("TStamp")
            End If
          Else
            For Each Feld As String In FelderArray
              Select Case Feld.Trim
                ' Either field name is accepted, but the value is always read from the column
                ' named ALTATECNummer1, so the result must contain a column with that name.
                Case "EMISNUMMER1", "ALTATECNUMMER1"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("ALTATECNummer1")) = True Then Continue For
                  DS.ALTATECNummer1 = CLng(DataContainer.Reader("ALTATECNummer1"))
                Case "EMISNUMMER2", "ALTATECNUMMER2"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("ALTATECNummer2")) = True Then Continue For
                  DS.ALTATECNummer2 = CLng(DataContainer.Reader("ALTATECNummer2"))
                Case "FIRMENBEZEICHNUNG"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Firmenbezeichnung")) = True Then Continue For
                  DS.Firmenbezeichnung = DataContainer.Reader("Firmenbezeichnung").ToString
                Case "TSTAMP"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("TStamp")) = True Then Continue For
                  DS.TStamp = DataContainer.Reader.GetDateTime("TStamp")
              End Select
            Next
          End If
          DS.Database = Datenbank
          zentralefilialeListe.Add(DS)
        End While
      End If
    End Using
    Return zentralefilialeListe
  End Function

  ''' <summary>
  ''' Inserts only when no row with this ALTATECNummer1 exists and AnlegenWennNeu is True. Otherwise
  ''' it runs an UPDATE, which changes nothing on a missing row. The INSERT writes three columns and
  ''' leaves out TStamp. A zero result from ExecuteNonQuery becomes False.
  ''' </summary>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
    Dim SatzExistiert As Boolean = altatec.Database.MySql.existsRecord("zentralefiliale", "ALTATECNummer1", Me.ALTATECNummer1, Datenbank)
    Dim SQLBefehl As String = String.Empty
    If SatzExistiert = False And AnlegenWennNeu = True Then
      If ALTATECNummer1 = -1 Then
        Dim Datenhaltung As Database.Database = If(Datenbank, New Database.Database)
        ALTATECNummer1 = Datenhaltung.ZählerID("zentralefiliale")
      End If
      SQLBefehl = "INSERT INTO zentralefiliale(ALTATECNummer1, ALTATECNummer2, Firmenbezeichnung) VALUES (" & ALTATECNummer1 & ", " & ALTATECNummer2 & ", '" & SqlText(Firmenbezeichnung) & "');"
    Else
      ' The WHERE clause uses the current ALTATECNummer1, so changing it after loading makes this
      ' statement target the row carrying the new number.
      SQLBefehl = "UPDATE zentralefiliale SET ALTATECNummer1 = " & ALTATECNummer1 & ", ALTATECNummer2 = " & ALTATECNummer2 & ", Firmenbezeichnung = '" & SqlText(Firmenbezeichnung) & "' WHERE ALTATECNummer1 = " & ALTATECNummer1 & ";"
    End If
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQLBefehl, Datenbank))
  End Function

  Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
    ' ALTATECNummer1 7, for example, gives "DELETE FROM zentralefiliale WHERE ALTATECNummer1 = 7".
    ' An unsaved instance still at -1 targets the key -1.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM zentralefiliale WHERE ALTATECNummer1 = " & ALTATECNummer1, Datenbank))
  End Function

  ''' <summary>
  ''' Passes Nothing through unchanged and escapes any other value for use inside single quotes.
  ''' Concatenating Nothing yields an empty string, so the column is stored as ''.
  ''' </summary>
  Private Shared Function SqlText(ByVal Wert As String) As String
    If Wert Is Nothing Then Return Wert
    Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
  End Function
End Class
