Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.Options

''' <summary>
''' Ablage aller Loginformationen wie Computer, User, IP
''' </summary>
Public Class log
  Inherits EntitieBase

  ''' <summary>
  ''' -1 marks an entry without a number; Update asks ZählerID for one before inserting.
  ''' </summary>
  Private _Nummer As Long = -1
  Private _ALTATECNummer As Long
  Private _DSNummer As Long
  Private _Tabelle As String
  Private _User_Computer As String
  Private _Beschreibung As String
  Private _Info As String
  Private _TStamp As Date
  Public Sub New()

  End Sub

  ''' <summary>
  ''' The emisnummer argument is stored in ALTATECNummer. All fields are set directly, so no change
  ''' notifications are raised.
  ''' </summary>
  Public Sub New(nummer As Long, emisnummer As Long, dsnummer As Long, tabelle As String, user_computer As String, beschreibung As String, info As String, tstamp As Date)
    Me._Nummer = nummer
    Me._ALTATECNummer = emisnummer
    Me._DSNummer = dsnummer
    Me._Tabelle = tabelle
    Me._User_Computer = user_computer
    Me._Beschreibung = beschreibung
    Me._Info = info
    Me._TStamp = tstamp
  End Sub

  ''' <summary>
  ''' Every setter notifies under the property's own name, whether or not the value changed.
  ''' </summary>
  Public Property Nummer As Long
    Get
      Return _Nummer
    End Get
    Set(ByVal value As Long)
      _Nummer = value
      NotifyPropertyChanged("Nummer")
    End Set
  End Property

  Public Property ALTATECNummer As Long
    Get
      Return _ALTATECNummer
    End Get
    Set(ByVal value As Long)
      _ALTATECNummer = value
      NotifyPropertyChanged("ALTATECNummer")
    End Set
  End Property

  Public Property DSNummer As Long
    Get
      Return _DSNummer
    End Get
    Set(ByVal value As Long)
      _DSNummer = value
      NotifyPropertyChanged("DSNummer")
    End Set
  End Property

  Public Property Tabelle As String
    Get
      Return _Tabelle
    End Get
    Set(ByVal value As String)
      _Tabelle = value
      NotifyPropertyChanged("Tabelle")
    End Set
  End Property

  Public Property User_Computer As String
    Get
      Return _User_Computer
    End Get
    Set(ByVal value As String)
      _User_Computer = value
      NotifyPropertyChanged("User_Computer")
    End Set
  End Property

  Public Property Beschreibung As String
    Get
      Return _Beschreibung
    End Get
    Set(ByVal value As String)
      _Beschreibung = value
      NotifyPropertyChanged("Beschreibung")
    End Set
  End Property

  Public Property Info As String
    Get
      Return _Info
    End Get
    Set(ByVal value As String)
      _Info = value
      NotifyPropertyChanged("Info")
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
  ''' Reads log rows from Datenbank into new log objects, one per row, each carrying Datenbank, so
  ''' the collection is empty when nothing matches. sFelder is "*" or a comma list of column names,
  ''' optionally prefixed with "log.". WhereBediengung goes after WHERE unchanged.
  ''' </summary>
  Public Function Getlog(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of log)
    Dim Daten As New ObservableCollection(Of log)

    altatecClient.Init(Nothing)

    Dim sSql As String = String.Empty
    ' For example "log.Nummer, log.Info" yields "NUMMER" and " INFO"; the space is trimmed at the
    ' Select Case.
    Dim Values() As String = Split(sFelder.ToUpper.Replace("LOG.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        sSql = "SELECT * FROM log;"
      Else
        sSql = String.Format("SELECT * FROM log WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        sSql = String.Format("SELECT {0} FROM log;", sFelder)
      Else
        sSql = String.Format("SELECT {0} FROM log WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    ' This builds the statement passed to GetContainer, with sFelder inserted verbatim as the
    ' column list and WHERE only for a non-empty condition.
    If WhereBediengung = String.Empty Then
      sSql = String.Format("SELECT {0} FROM log;", sFelder)
    Else
      sSql = String.Format("SELECT {0} FROM log WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
      If container.Reader.HasRows Then

        While container.Reader.Read()
          Dim daten_log As New log()
          ' The "*" branch checks NULL by ordinals 0 to 7, relying on the column order Nummer,
          ' ALTATECNummer, DSNummer, Tabelle, User_Computer, Beschreibung, Info, TStamp. A NULL
          ' column leaves the new object's default: Nummer -1, numbers 0, text Nothing, TStamp
          ' Date.MinValue.
          If sFelder = "*" Then
            If Not container.Reader.IsDBNull(0) Then daten_log.Nummer = container.Reader("Nummer")
            If Not container.Reader.IsDBNull(1) Then daten_log.ALTATECNummer = container.Reader("ALTATECNummer")
            If Not container.Reader.IsDBNull(2) Then daten_log.DSNummer = container.Reader("DSNummer")
            If Not container.Reader.IsDBNull(3) Then daten_log.Tabelle = container.Reader("Tabelle").ToString()
            If Not container.Reader.IsDBNull(4) Then daten_log.User_Computer = container.Reader("User_Computer").ToString()
            If Not container.Reader.IsDBNull(5) Then daten_log.Beschreibung = container.Reader("Beschreibung").ToString()
            If Not container.Reader.IsDBNull(6) Then daten_log.Info = container.Reader("Info").ToString()
            If Not container.Reader.IsDBNull(7) Then daten_log.TStamp = container.Reader.GetDateTime("TStamp")

          Else
            ' Each listed name is looked up by name; a name matching no Case is skipped, and a
            ' listed name missing from the result makes GetOrdinal throw.
            For Each Value As String In Values
              Select Case Value.Trim
                Case "NUMMER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then daten_log.Nummer = container.Reader("Nummer")
                ' Both spellings read the column named ALTATECNummer, so that name must be present
                ' in the result even when the list says EMISNUMMER.
                Case "EMISNUMMER", "ALTATECNUMMER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then daten_log.ALTATECNummer = container.Reader("ALTATECNummer")
                Case "DSNUMMER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DSNummer")) Then daten_log.DSNummer = container.Reader("DSNummer")
                Case "TABELLE"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Tabelle")) Then daten_log.Tabelle = container.Reader("Tabelle").ToString()
                Case "USER_COMPUTER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("User_Computer")) Then daten_log.User_Computer = container.Reader("User_Computer").ToString()
                Case "BESCHREIBUNG"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Beschreibung")) Then daten_log.Beschreibung = container.Reader("Beschreibung").ToString()
                Case "INFO"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Info")) Then daten_log.Info = container.Reader("Info").ToString()
                Case "TSTAMP"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then daten_log.TStamp = container.Reader.GetDateTime("TStamp")

              End Select
            Next
          End If
          ' Database comes from EntitieBase and records which connection the entry was read from.
          daten_log.Database = Datenbank
          Daten.Add(daten_log)

        End While
      End If
    End Using

    Return Daten
  End Function

  ''' <summary>
  ''' Checks for a row with the current Nummer. If there is none and AnlegenWennNeu is True, it
  ''' inserts; otherwise it updates, and with no such row the UPDATE changes nothing.
  ''' </summary>
  Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
    Dim sSql As String = String.Empty
    Dim bNeu As Boolean = altatec.Database.MySql.existsRecord("log", "Nummer", Me.Nummer, Datenbank)
    If bNeu = False And AnlegenWennNeu Then
      ' An unnumbered entry (-1) gets its number from ZählerID on Datenbank, or on a new Database
      ' when Datenbank is Nothing.
      If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("log")
      ' TStamp is not part of the INSERT or UPDATE, so the object's value is never stored. The
      ' four text fields pass through SqlText and are quoted here.
      sSql = "INSERT INTO log(Nummer, ALTATECNummer, DSNummer, Tabelle, User_Computer, Beschreibung, Info) VALUES (" & Me.Nummer & ", " & Me.ALTATECNummer & ", " & Me.DSNummer & ", '" & SqlText(Me.Tabelle) & "', '" & SqlText(Me.User_Computer) & "', '" & SqlText(Me.Beschreibung) & "', '" & SqlText(Me.Info) & "');"

    Else
      ' Keyed by the current Nummer, so changing Nummer on a loaded entry makes this statement
      ' target the new number instead of the row it was read from.
      sSql = "UPDATE log SET Nummer = " & Me.Nummer & ", ALTATECNummer = " & Me.ALTATECNummer & ", DSNummer = " & Me.DSNummer & ", Tabelle = '" & SqlText(Me.Tabelle) & "', User_Computer = '" & SqlText(Me.User_Computer) & "', Beschreibung = '" & SqlText(Me.Beschreibung) & "', Info = '" & SqlText(Me.Info) & "' WHERE Nummer = " & Me.Nummer & ";"

    End If

    ' Zero from ExecuteNonQuery becomes False; any other number becomes True.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
  End Function

  Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

    ' Deletes by the current Nummer; an entry still at -1 matches only a row numbered -1.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM log WHERE Nummer = " & Me.Nummer, Datenbank))
  End Function

  ''' <summary>
  ''' Nothing is written as '' rather than NULL; other text is escaped so quotes and backslashes
  ''' stay inside the quoted value.
  ''' </summary>
  Private Shared Function SqlText(ByVal text As String) As String
    If text Is Nothing Then Return String.Empty
    Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(text)
  End Function

End Class
