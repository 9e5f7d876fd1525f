Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.Options

Public Class license
  Inherits EntitieBase

  ''' <summary>
  ''' -1 marks a record without an ID. Update then takes a new ID from ZählerID before inserting.
  ''' </summary>
  Private _ID As Long = -1
  Private _value As String
  Private _TStamp As Date
  Public Sub New()

  End Sub

  ''' <summary>
  ''' Fills the fields directly, so no change notifications are raised.
  ''' </summary>
  Public Sub New(id As Long, value As String, tstamp As Date)
    Me._ID = id
    Me._value = value
    Me._TStamp = tstamp
  End Sub

  Public Property ID As Long
    Get
      Return _ID
    End Get
    Set(ByVal value As Long)
      _ID = value
      NotifyPropertyChanged("ID")
    End Set
  End Property

  Public Property value As String
    Get
      Return _value
    End Get
    Set(ByVal value As String)
      _value = value
      NotifyPropertyChanged("value")
    End Set
  End Property

  Public Property TStamp As Date
    Get
      Return _TStamp
    End Get
    Set(ByVal value As Date)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property

  ''' <summary>
  ''' Queries license on Datenbank and returns one license per row read, each carrying Datenbank, so
  ''' the collection is empty when nothing matches. sFelder is "*" or a comma list of ID, value and
  ''' TStamp, with or without "license.". WhereBediengung is placed after WHERE unchanged.
  ''' </summary>
  Public Function Getlicense(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of license)
    Dim Daten As New ObservableCollection(Of license)

    altatecClient.Init(Nothing)

    Dim sSql As String = String.Empty
    ' For example "license.ID,license.value" becomes "ID" and "VALUE" for the loop below.
    Dim Values() As String = Split(sFelder.ToUpper.Replace("LICENSE.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        sSql = "SELECT * FROM license;"
      Else
        sSql = String.Format("SELECT * FROM license WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        sSql = String.Format("SELECT {0} FROM license;", sFelder)
      Else
        sSql = String.Format("SELECT {0} FROM license WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    ' This is the statement actually sent, with sFelder as the column list and WHERE added only
    ' for a non-empty condition.
    If WhereBediengung = String.Empty Then
      sSql = String.Format("SELECT {0} FROM license;", sFelder)
    Else
      sSql = String.Format("SELECT {0} FROM license WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
      If container.Reader.HasRows Then

        While container.Reader.Read()
          Dim daten_license As New license()
          If sFelder = "*" Then
            ' Ordinals 0 to 2 rely on the column order ID, value, TStamp. NULL values leave the
            ' defaults: ID -1, value Nothing, TStamp Date.MinValue.
            If Not container.Reader.IsDBNull(0) Then daten_license.ID = container.Reader("ID")
            If Not container.Reader.IsDBNull(1) Then daten_license.value = container.Reader("value").ToString()
            If Not container.Reader.IsDBNull(2) Then daten_license.TStamp = container.Reader.GetDateTime("TStamp")

          Else
            ' Names other than ID, VALUE and TSTAMP are ignored.
            For Each Feld As String In Values
              Select Case Feld.Trim
                Case "ID"
                  If Not container.Reader.IsDBNull(0) Then daten_license.ID = container.Reader("ID")
                Case "VALUE"
                  If Not container.Reader.IsDBNull(1) Then daten_license.value = container.Reader("value").ToString()
                Case "TSTAMP"
                  If Not container.Reader.IsDBNull(2) Then daten_license.TStamp = container.Reader.GetDateTime("TStamp")

              End Select
            Next
          End If
          daten_license.Database = Datenbank
          Daten.Add(daten_license)

        End While
      End If
    End Using

    Return Daten
  End Function

  ''' <summary>
  ''' Inserts when no existing record is reported and AnlegenWennNeu is True; otherwise it updates
  ''' the row with the current ID.
  ''' </summary>
  Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
    Dim sSql As String = String.Empty
    Dim bNeu As Boolean = altatec.Database.MySql.existsRecord("license", "ID", 0, Nothing)
    If bNeu = False And AnlegenWennNeu Then
      If Me.ID = -1 Then Me.ID = New altatec.Database.Database().ZählerID("license")
      ' Only ID and value are written; the object's TStamp is not sent.
      sSql = "INSERT INTO license(ID, value) VALUES (" & Me.ID & ", '" & SqlText(Me.value) & "');"

    Else
      ' Keyed by the current ID, so changing ID before calling Update targets the row with the new
      ' ID.
      sSql = "UPDATE license SET ID = " & Me.ID & ", value = '" & SqlText(Me.value) & "' WHERE ID = " & Me.ID & ";"

    End If

    ' A numeric result of zero becomes False; any other number becomes True.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
  End Function

  Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

    ' Removes the row matching the current ID; an unsaved record at -1 matches only a row with ID
    ' -1.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM license WHERE ID = " & Me.ID, Datenbank))
  End Function

  ''' <summary>
  ''' Nothing is stored as an empty string; other text is escaped so it can sit between the single
  ''' quotes of the statement.
  ''' </summary>
  Private Shared Function SqlText(ByVal text As String) As String
    If text Is Nothing Then Return String.Empty
    Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(text)
  End Function

End Class
