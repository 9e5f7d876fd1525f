Imports MySql.Data.MySqlClient

Public Class serverdrucker
  Inherits MVVM.EntitieBase

  Private _Nummer As Long = -1
  ''' <summary>
  ''' Primary Key
  ''' Nummer des Druckers innerhalb der Datenbank
  ''' <para>Schlüssel</para>
  ''' <para>AutoIncrement</para>
  ''' <para>mySQL Feldtyp: bigint(20)</para>
  ''' </summary>
  Public Property Nummer() As Long
    Get
      Return _Nummer
    End Get
    Set(ByVal value As Long)
      _Nummer = value
      NotifyPropertyChanged("Nummer")
    End Set
  End Property

  Private _DruckerName As String
  ''' <summary>
  ''' Kurznahme des Druckers (kein Leerzeichen)
  ''' <para>Einschränkungen:</para>
  ''' <para>- 30 Zeichen</para>
  ''' <para>- nur Buchstaben/Ziffern/_-</para>
  ''' <para>mySQL Feldtyp: varchar(30)</para>
  ''' </summary>
  Public Property DruckerName() As String
    Get
      Return _DruckerName
    End Get
    Set(ByVal value As String)
      _DruckerName = value
      NotifyPropertyChanged("DruckerName")
    End Set
  End Property

  Private _DruckerNameLang As String
  ''' <summary>
  ''' Anzeigename des Druckers für die Anzeige
  ''' <para>Einschränkungen:</para>
  ''' <para>- 50 Zeichen</para>
  ''' <para>mySQL Feldtyp: varchar(50)</para>
  ''' </summary>
  Public Property DruckerNameLang() As String
    Get
      Return _DruckerNameLang
    End Get
    Set(ByVal value As String)
      _DruckerNameLang = value
      NotifyPropertyChanged("DruckerNameLang")
    End Set
  End Property

  Private _AnzeigenJN As Integer
  ''' <summary>
  ''' 0=Nein; 1=Ja: Anzeigen in der Druckerliste
  ''' <para>mySQL Feldtyp: int(1)</para>
  ''' </summary>
  Public Property AnzeigenJN() As Integer
    Get
      Return _AnzeigenJN
    End Get
    Set(ByVal value As Integer)
      _AnzeigenJN = value
      NotifyPropertyChanged("AnzeigenJN")
    End Set
  End Property

  Private _Sort As Integer
  ''' <summary>
  ''' Sortierreihenfolge in der Druckerliste
  ''' <para>mySQL Feldtyp: int(3)</para>
  ''' </summary>
  Public Property Sort() As Integer
    Get
      Return _Sort
    End Get
    Set(ByVal value As Integer)
      _Sort = value
      NotifyPropertyChanged("Sort")
    End Set
  End Property

  Private _FaxDrucker As Integer
  ''' <summary>
  ''' 0=Nein; 1=Ja; 2=immer
  ''' </summary>
  Public Property FaxDrucker() As Integer
    Get
      Return _FaxDrucker
    End Get
    Set(ByVal value As Integer)
      _FaxDrucker = value
      NotifyPropertyChanged("FaxDrucker")
    End Set
  End Property

  Private _TStamp As DateTime
  ''' <summary>
  ''' TimeStamp
  ''' <para>Zeitpunkt des letzten Updates</para>
  ''' <para>mySQL Feldtyp: timestamp</para>
  ''' </summary>
  Public Property TStamp() As DateTime
    Get
      Return _TStamp
    End Get
    Set(ByVal value As DateTime)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property

  Public Sub New()

  End Sub

  Public Sub New(ByVal nummer As Long, ByVal druckername As String, ByVal druckernamelang As String, ByVal anzeigenjn As Integer, ByVal sort As Integer, ByVal faxdrucker As Integer, ByVal tstamp As DateTime)
    _Nummer = nummer
    _DruckerName = druckername
    _DruckerNameLang = druckernamelang
    _AnzeigenJN = anzeigenjn
    _Sort = sort
    _FaxDrucker = faxdrucker
    _TStamp = tstamp
  End Sub

  ''' <summary>
  ''' Tabelle serverdrucker abfragen
  ''' </summary>
  ''' <param name="sFelder">Abzufragende Felder. Getrennt durch ,</param>
  ''' <param name="WhereBediengung">Bedingung, muss in korrekten mySQL Format sein. Ohne WHERE</param>
  ''' <param name="Datenbank">Datenbank in der Gelesen werden soll</param>
  Public Function Getserverdrucker(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of serverdrucker)
    Dim tmp = New ObjectModel.ObservableCollection(Of serverdrucker)
    altatecClient.Init(Nothing)
    Dim SQLSelect As String = String.Empty

    Dim Felder As String() = Split(sFelder.ToUpper.Replace("SERVERDRUCKER.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        SQLSelect = "SELECT * FROM serverdrucker;"
      Else
        SQLSelect = String.Format("SELECT * FROM serverdrucker WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        SQLSelect = String.Format("SELECT {0} FROM serverdrucker;", sFelder)
      Else
        SQLSelect = String.Format("SELECT {0} FROM serverdrucker WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    If WhereBediengung = String.Empty Then
      SQLSelect = String.Format("SELECT {0} FROM serverdrucker;", sFelder)
    Else
      SQLSelect = String.Format("SELECT {0} FROM serverdrucker WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using dbData As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLSelect, Datenbank)
      If dbData.Reader.HasRows Then
        While dbData.Reader.Read()
          Dim newClass As New serverdrucker
          If sFelder = "*" Then
            If Not dbData.Reader.IsDBNull(0) Then : newClass.Nummer = CLng(dbData.Reader.Item("Nummer")) : End If
            If Not dbData.Reader.IsDBNull(1) Then : newClass.DruckerName = dbData.Reader.Item("DruckerName").ToString : End If
            If Not dbData.Reader.IsDBNull(2) Then : newClass.DruckerNameLang = dbData.Reader.Item("DruckerNameLang").ToString : End If
            If Not dbData.Reader.IsDBNull(3) Then : newClass.AnzeigenJN = CInt(dbData.Reader.Item("AnzeigenJN")) : End If
            If Not dbData.Reader.IsDBNull(4) Then : newClass.Sort = CInt(dbData.Reader.Item("Sort")) : End If
            If Not dbData.Reader.IsDBNull(5) Then : newClass.FaxDrucker = CInt(dbData.Reader.Item("FaxDrucker")) : End If
            If Not dbData.Reader.IsDBNull(6) Then : newClass.TStamp = dbData.Reader.GetDateTime("TStamp") : End If
          Else
            For Each SpaltenName In Felder
              Select Case SpaltenName.Trim
                Case "NUMMER" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("Nummer")) Then : newClass.Nummer = CLng(dbData.Reader.Item("Nummer")) : End If
                Case "DRUCKERNAME" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("DruckerName")) Then : newClass.DruckerName = dbData.Reader.Item("DruckerName").ToString : End If
                Case "DRUCKERNAMELANG" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("DruckerNameLang")) Then : newClass.DruckerNameLang = dbData.Reader.Item("DruckerNameLang").ToString : End If
                Case "ANZEIGENJN" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("AnzeigenJN")) Then : newClass.AnzeigenJN = CInt(dbData.Reader.Item("AnzeigenJN")) : End If
                Case "SORT" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("Sort")) Then : newClass.Sort = CInt(dbData.Reader.Item("Sort")) : End If
                Case "FAXDRUCKER" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("FaxDrucker")) Then : newClass.FaxDrucker = CInt(dbData.Reader.Item("FaxDrucker")) : End If
                Case "TSTAMP" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("TStamp")) Then : newClass.TStamp = dbData.Reader.GetDateTime("TStamp") : End If

              End Select
            Next
          End If
          newClass.Database = Datenbank
          tmp.Add(newClass)
        End While

      End If
    End Using

    Return tmp
  End Function

  ''' <summary>
  ''' Aktuellen Datensatz in die Datenbank übertragen. Wenn der Datensatz nicht existiert wird er neu angelegt.
  ''' <para><b>serverdrucker</b></para>
  ''' </summary>
  ''' <param name="AnlegenWennNeu">Datensatz anlegen, wenn noch nicht vorhanden</param>
  ''' <param name="Datenbank">Datenbank in welcher gespeichert werden soll</param>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
    Dim Anlegen As Boolean = altatec.Database.MySql.existsRecord("serverdrucker", "Nummer", Nummer, Datenbank)
    Dim SQLUpdate As String = String.Empty
    If Anlegen = False And AnlegenWennNeu = True Then
      If Nummer = -1 Then : Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("serverdrucker") : End If
      SQLUpdate = "INSERT INTO serverdrucker(Nummer, DruckerName, DruckerNameLang, AnzeigenJN, Sort, FaxDrucker) VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(DruckerName, "")) & "', '" & MySqlHelper.EscapeString(If(DruckerNameLang, "")) & "', " & AnzeigenJN & ", " & Sort & ", " & FaxDrucker & ");"
    Else
      SQLUpdate = "UPDATE serverdrucker SET Nummer = " & Nummer & ", DruckerName = '" & MySqlHelper.EscapeString(If(DruckerName, "")) & "', DruckerNameLang = '" & MySqlHelper.EscapeString(If(DruckerNameLang, "")) & "', AnzeigenJN = " & AnzeigenJN & ", Sort = " & Sort & ", FaxDrucker = " & FaxDrucker & " WHERE Nummer = " & Nummer & ";"
    End If

    Dim RueckgabeWert As Object = altatec.Database.MySql.ExecuteNonQuery(SQLUpdate, Datenbank)
    Return Convert.ToBoolean(RueckgabeWert)
  End Function

  ''' <summary>
  ''' Datensatz aus der Datenbank löschen
  ''' <para><b>serverdrucker</b></para>
  ''' </summary>
  ''' <param name="Datenbank">Datenbank aus der gelöscht werden soll</param>
  Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM serverdrucker WHERE Nummer = " & Nummer, Datenbank))
  End Function

End Class

Public Class session
  Inherits MVVM.EntitieBase

  Private _ID As Long = -1
  ''' <summary>
  ''' Primary Key
  ''' <para>Schlüssel</para>
  ''' <para>AutoIncrement</para>
  ''' <para>mySQL Feldtyp: bigint(20)</para>
  ''' </summary>
  Public Property ID() As Long
    Get
      Return _ID
    End Get
    Set(ByVal value As Long)
      _ID = value
      NotifyPropertyChanged("ID")
    End Set
  End Property

  Private _eID As Long
  ''' <summary>
  ''' FS: eMISid
  ''' <para>mySQL Feldtyp: bigint(20)</para>
  ''' </summary>
  Public Property eID() As Long
    Get
      Return _eID
    End Get
    Set(ByVal value As Long)
      _eID = value
      NotifyPropertyChanged("eID")
    End Set
  End Property

  Private _value As String
  ''' <summary>
  ''' Value
  ''' <para>Einschränkungen:</para>
  ''' <para>- 15000 Zeichen</para>
  ''' <para>mySQL Feldtyp: varchar(15000)</para>
  ''' </summary>
  Public Property value() As String
    Get
      Return _value
    End Get
    Set(ByVal value As String)
      _value = value
      NotifyPropertyChanged("value")
    End Set
  End Property

  Private _TStamp As DateTime
  ''' <summary>
  ''' TimeStamp
  ''' <para>Zeitpunkt des letzten Updates</para>
  ''' <para>mySQL Feldtyp: timestamp</para>
  ''' </summary>
  Public Property TStamp() As DateTime
    Get
      Return _TStamp
    End Get
    Set(ByVal value As DateTime)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property

  Public Sub New()

  End Sub

  Public Sub New(ByVal id As Long, ByVal eid As Long, ByVal value As String, ByVal tstamp As DateTime)
    _ID = id
    _eID = eid
    _value = value
    _TStamp = tstamp
  End Sub

  ''' <summary>
  ''' Tabelle session abfragen
  ''' </summary>
  ''' <param name="sFelder">Abzufragende Felder. Getrennt durch ,</param>
  ''' <param name="WhereBediengung">Bedingung, muss in korrekten mySQL Format sein. Ohne WHERE</param>
  ''' <param name="Datenbank">Datenbank in der Gelesen werden soll</param>
  Public Function Getsession(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of session)
    Dim tmp = New ObjectModel.ObservableCollection(Of session)
    altatecClient.Init(Nothing)
    Dim SQLSelect As String = String.Empty

    Dim Felder As String() = Split(sFelder.ToUpper.Replace("SESSION.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        SQLSelect = "SELECT * FROM session;"
      Else
        SQLSelect = String.Format("SELECT * FROM session WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        SQLSelect = String.Format("SELECT {0} FROM session;", sFelder)
      Else
        SQLSelect = String.Format("SELECT {0} FROM session WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    If WhereBediengung = String.Empty Then
      SQLSelect = String.Format("SELECT {0} FROM session;", sFelder)
    Else
      SQLSelect = String.Format("SELECT {0} FROM session WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using dbData As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLSelect, Datenbank)
      If dbData.Reader.HasRows Then
        While dbData.Reader.Read()
          Dim newClass As New session
          If sFelder = "*" Then
            If Not dbData.Reader.IsDBNull(0) Then : newClass.ID = CLng(dbData.Reader.Item("ID")) : End If
            If Not dbData.Reader.IsDBNull(1) Then : newClass.eID = CLng(dbData.Reader.Item("eID")) : End If
            If Not dbData.Reader.IsDBNull(2) Then : newClass.value = dbData.Reader.Item("value").ToString : End If
            If Not dbData.Reader.IsDBNull(3) Then : newClass.TStamp = dbData.Reader.GetDateTime("TStamp") : End If
          Else
            For Each SpaltenName In Felder
              Select Case SpaltenName.Trim
                Case "ID" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("ID")) Then : newClass.ID = CLng(dbData.Reader.Item("ID")) : End If
                Case "EID" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("eID")) Then : newClass.eID = CLng(dbData.Reader.Item("eID")) : End If
                Case "VALUE" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("value")) Then : newClass.value = dbData.Reader.Item("value").ToString : End If
                Case "TSTAMP" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("TStamp")) Then : newClass.TStamp = dbData.Reader.GetDateTime("TStamp") : End If

              End Select
            Next
          End If
          newClass.Database = Datenbank
          tmp.Add(newClass)
        End While

      End If
    End Using

    Return tmp
  End Function

  ''' <summary>
  ''' Aktuellen Datensatz in die Datenbank übertragen. Wenn der Datensatz nicht existiert wird er neu angelegt.
  ''' <para><b>session</b></para>
  ''' </summary>
  ''' <param name="AnlegenWennNeu">Datensatz anlegen, wenn noch nicht vorhanden</param>
  ''' <param name="Datenbank">Datenbank in welcher gespeichert werden soll</param>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
    Dim Anlegen As Boolean = altatec.Database.MySql.existsRecord("session", "ID", ID, Datenbank)
    Dim SQLUpdate As String = String.Empty
    If Anlegen = False And AnlegenWennNeu = True Then
      If ID = -1 Then : ID = If(Datenbank, New altatec.Database.Database).ZählerID("session") : End If
      SQLUpdate = "INSERT INTO session(ID, eID, value) VALUES (" & ID & ", " & eID & ", '" & MySqlHelper.EscapeString(If(value, "")) & "');"
    Else
      SQLUpdate = "UPDATE session SET ID = " & ID & ", eID = " & eID & ", value = '" & MySqlHelper.EscapeString(If(value, "")) & "' WHERE ID = " & ID & ";"
    End If

    Dim RueckgabeWert As Object = altatec.Database.MySql.ExecuteNonQuery(SQLUpdate, Datenbank)
    Return Convert.ToBoolean(RueckgabeWert)
  End Function

  ''' <summary>
  ''' Datensatz aus der Datenbank löschen
  ''' <para><b>session</b></para>
  ''' </summary>
  ''' <param name="Datenbank">Datenbank aus der gelöscht werden soll</param>
  Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM session WHERE ID = " & ID, Datenbank))
  End Function

End Class

Public Class sessions
  Inherits MVVM.EntitieBase

  Private _session_id As String = -1
  ''' <summary>
  ''' Primary Key
  ''' <para>Schlüssel</para>
  ''' <para>Fremdschlüssel</para>
  ''' <para>mySQL Feldtyp: varchar(150)</para>
  ''' </summary>
  Public Property session_id() As String
    Get
      Return _session_id
    End Get
    Set(ByVal value As String)
      _session_id = value
      NotifyPropertyChanged("session_id")
    End Set
  End Property

  Private _session_last_action As Long
  ''' <summary>
  ''' Zeitpunkt der letzten Aktion als Zeitstempel (long)
  ''' <para>mySQL Feldtyp: bigint(20)</para>
  ''' </summary>
  Public Property session_last_action() As Long
    Get
      Return _session_last_action
    End Get
    Set(ByVal value As Long)
      _session_last_action = value
      NotifyPropertyChanged("session_last_action")
    End Set
  End Property

  Private _session_altatec_id As Long
  ''' <summary>
  ''' Angemeldeter Benutzer (FK)
  ''' <para>mySQL Feldtyp: bigint(20)</para>
  ''' </summary>
  Public Property session_altatec_id() As Long
    Get
      Return _session_altatec_id
    End Get
    Set(ByVal value As Long)
      _session_altatec_id = value
      NotifyPropertyChanged("session_altatec_id")
    End Set
  End Property

  Private _session_user_cookies As Long
  ''' <summary>
  ''' Benutzer mit COOKIES angemeldet? (0/1) (betrifft altatecLogin und altatecLOG)
  ''' <para>mySQL Feldtyp: bigint(20)</para>
  ''' </summary>
  Public Property session_user_cookies() As Long
    Get
      Return _session_user_cookies
    End Get
    Set(ByVal value As Long)
      _session_user_cookies = value
      NotifyPropertyChanged("session_user_cookies")
    End Set
  End Property

  Private _session_user_password As String
  ''' <summary>
  ''' Benutzer mit Passwort angemeldet? (0/1) (betrifft nur altatecLOG)
  ''' <para>Einschränkungen:</para>
  ''' <para>- 1 Zeichen</para>
  ''' <para>mySQL Feldtyp: varchar(1)</para>
  ''' </summary>
  Public Property session_user_password() As String
    Get
      Return _session_user_password
    End Get
    Set(ByVal value As String)
      _session_user_password = value
      NotifyPropertyChanged("session_user_password")
    End Set
  End Property

  Private _TStamp As DateTime
  ''' <summary>
  ''' TimeStamp
  ''' <para>Zeitpunkt des letzten Updates</para>
  ''' <para>mySQL Feldtyp: timestamp</para>
  ''' </summary>
  Public Property TStamp() As DateTime
    Get
      Return _TStamp
    End Get
    Set(ByVal value As DateTime)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property

  Public Sub New()

  End Sub

  Public Sub New(ByVal session_id As String, ByVal session_last_action As Long, ByVal session_altatec_id As Long, ByVal session_user_cookies As Long, ByVal session_user_password As String, ByVal tstamp As DateTime)
    _session_id = session_id
    _session_last_action = session_last_action
    _session_altatec_id = session_altatec_id
    _session_user_cookies = session_user_cookies
    _session_user_password = session_user_password
    _TStamp = tstamp
  End Sub

  ''' <summary>
  ''' Tabelle sessions abfragen
  ''' </summary>
  ''' <param name="sFelder">Abzufragende Felder. Getrennt durch ,</param>
  ''' <param name="WhereBediengung">Bedingung, muss in korrekten mySQL Format sein. Ohne WHERE</param>
  ''' <param name="Datenbank">Datenbank in der Gelesen werden soll</param>
  Public Function Getsessions(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of sessions)
    Dim tmp = New ObjectModel.ObservableCollection(Of sessions)
    altatecClient.Init(Nothing)
    Dim SQLSelect As String = String.Empty

    Dim Felder As String() = Split(sFelder.ToUpper.Replace("SESSIONS.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        SQLSelect = "SELECT * FROM sessions;"
      Else
        SQLSelect = String.Format("SELECT * FROM sessions WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        SQLSelect = String.Format("SELECT {0} FROM sessions;", sFelder)
      Else
        SQLSelect = String.Format("SELECT {0} FROM sessions WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    If WhereBediengung = String.Empty Then
      SQLSelect = String.Format("SELECT {0} FROM sessions;", sFelder)
    Else
      SQLSelect = String.Format("SELECT {0} FROM sessions WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using dbData As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLSelect, Datenbank)
      If dbData.Reader.HasRows Then
        While dbData.Reader.Read()
          Dim newClass As New sessions
          If sFelder = "*" Then
            If Not dbData.Reader.IsDBNull(0) Then : newClass.session_id = dbData.Reader.Item("session_id").ToString : End If
            If Not dbData.Reader.IsDBNull(1) Then : newClass.session_last_action = CLng(dbData.Reader.Item("session_last_action")) : End If
            If Not dbData.Reader.IsDBNull(2) Then : newClass.session_altatec_id = CLng(dbData.Reader.Item("session_altatec_id")) : End If
            If Not dbData.Reader.IsDBNull(3) Then : newClass.session_user_cookies = CLng(dbData.Reader.Item("session_user_cookies")) : End If
            If Not dbData.Reader.IsDBNull(4) Then : newClass.session_user_password = dbData.Reader.Item("session_user_password").ToString : End If
            If Not dbData.Reader.IsDBNull(5) Then : newClass.TStamp = dbData.Reader.GetDateTime("TStamp") : End If
          Else
            For Each SpaltenName In Felder
              Select Case SpaltenName.Trim
                Case "SESSION_ID" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("session_id")) Then : newClass.session_id = dbData.Reader.Item("session_id").ToString : End If
                Case "SESSION_LAST_ACTION" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("session_last_action")) Then : newClass.session_last_action = CLng(dbData.Reader.Item("session_last_action")) : End If
                Case "SESSION_ALTATEC_ID" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("session_altatec_id")) Then : newClass.session_altatec_id = CLng(dbData.Reader.Item("session_altatec_id")) : End If
                Case "SESSION_USER_COOKIES" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("session_user_cookies")) Then : newClass.session_user_cookies = CLng(dbData.Reader.Item("session_user_cookies")) : End If
                Case "SESSION_USER_PASSWORD" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("session_user_password")) Then : newClass.session_user_password = dbData.Reader.Item("session_user_password").ToString : End If
                Case "TSTAMP" : If Not dbData.Reader.IsDBNull(dbData.Reader.GetOrdinal("TStamp")) Then : newClass.TStamp = dbData.Reader.GetDateTime("TStamp") : End If

              End Select
            Next
          End If
          newClass.Database = Datenbank
          tmp.Add(newClass)
        End While

      End If
    End Using

    Return tmp
  End Function

  ''' <summary>
  ''' Aktuellen Datensatz in die Datenbank übertragen. Wenn der Datensatz nicht existiert wird er neu angelegt.
  ''' <para><b>sessions</b></para>
  ''' </summary>
  ''' <param name="AnlegenWennNeu">Datensatz anlegen, wenn noch nicht vorhanden</param>
  ''' <param name="Datenbank">Datenbank in welcher gespeichert werden soll</param>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
    Dim Anlegen As Boolean = altatec.Database.MySql.existsRecord("sessions", {{"session_id", session_id}}, Datenbank)
    Dim SQLUpdate As String = String.Empty
    If Anlegen = False And AnlegenWennNeu = True Then
      If session_id = "-1" Then : session_id = If(Datenbank, New altatec.Database.Database).ZählerID("sessions") : End If
      SQLUpdate = "INSERT INTO sessions(session_id, session_last_action, session_altatec_id, session_user_cookies, session_user_password) VALUES ('" & MySqlHelper.EscapeString(If(session_id, "")) & "', " & session_last_action & ", " & session_altatec_id & ", " & session_user_cookies & ", '" & MySqlHelper.EscapeString(If(session_user_password, "")) & "');"
    Else
      SQLUpdate = "UPDATE sessions SET session_id = '" & MySqlHelper.EscapeString(If(session_id, "")) & "', session_last_action = " & session_last_action & ", session_altatec_id = " & session_altatec_id & ", session_user_cookies = " & session_user_cookies & ", session_user_password = '" & MySqlHelper.EscapeString(If(session_user_password, "")) & "' WHERE session_id = '" & MySqlHelper.EscapeString(If(session_id, "")) & "';"
    End If

    Dim RueckgabeWert As Object = altatec.Database.MySql.ExecuteNonQuery(SQLUpdate, Datenbank)
    Return Convert.ToBoolean(RueckgabeWert)
  End Function

  ''' <summary>
  ''' Datensatz aus der Datenbank löschen
  ''' <para><b>sessions</b></para>
  ''' </summary>
  ''' <param name="Datenbank">Datenbank aus der gelöscht werden soll</param>
  Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM sessions WHERE session_id = '" & MySqlHelper.EscapeString(If(session_id, "")) & "'", Datenbank))
  End Function

End Class
