Imports System
Imports System.Collections.ObjectModel
Imports System.Data
Imports altatec.Database
Imports MySql.Data.MySqlClient

''' <summary>
''' Row entity for the telefoneinheiten table. Each instance holds one row's columns in typed
''' fields, and raises change notifications through the inherited NotifyPropertyChanged. The same
''' class loads lists of rows (Gettelefoneinheiten), writes one row back (Update) and removes it
''' (Delete). All three identify a row by the Zähler column.
''' </summary>
Public Class telefoneinheiten
  Inherits altatec.MVVM.EntitieBase
  ''' <summary>
  ''' -1 is the "not yet stored" marker. Update checks for it and asks ZählerID for a key before
  ''' inserting. Columns read as NULL keep this default too.
  ''' </summary>
  Private _Zähler As Int64 = -1
  Private _Datum As System.DateTime
  Private _Zeit As String
  Private _Nebenstelle As String
  Private _AL As String
  Private _Rufnummer As String
  Private _Einheiten As String
  Private _Preis As String
  Private _Bemerkung As String
  Private _ALTATECNummer As Int64
  Private _User As String
  Private _Kundenname As String
  Private _ASP As String
  Private _Ue48 As Int64
  Private _Ue49 As Int32
  Private _Ue50 As Int64
  Private _BemerkungNeu As String
  Private _TStamp As System.DateTime
  Private _Notiz As String
  Private _Erledigt As Int32
  Private _ASPNummer As Int64

  ''' <summary>
  ''' Copies every column value in table order into the backing fields directly, so no change
  ''' notifications are raised. The emisnummer argument is stored as ALTATECNummer.
  ''' </summary>
  Public Sub New(zähler As Int64, datum As DateTime, zeit As String, nebenstelle As String, al As String, rufnummer As String, einheiten As String, preis As String, bemerkung As String, emisnummer As Int64, user As String, kundenname As String, asp As String, ue48 As Int64, ue49 As Int32, ue50 As Int64, bemerkungneu As String, tstamp As DateTime, notiz As String, erledigt As Int32, aspnummer As Int64)
    _Zähler = zähler
    _Datum = datum
    _Zeit = zeit
    _Nebenstelle = nebenstelle
    _AL = al
    _Rufnummer = rufnummer
    _Einheiten = einheiten
    _Preis = preis
    _Bemerkung = bemerkung
    _ALTATECNummer = emisnummer
    _User = user
    _Kundenname = kundenname
    _ASP = asp
    _Ue48 = ue48
    _Ue49 = ue49
    _Ue50 = ue50
    _BemerkungNeu = bemerkungneu
    _TStamp = tstamp
    _Notiz = notiz
    _Erledigt = erledigt
    _ASPNummer = aspnummer
  End Sub
  ''' <summary>
  ''' Leaves every field at its default: Zähler -1, strings Nothing, numbers 0 and dates
  ''' DateTime.MinValue. Gettelefoneinheiten then fills only the columns it reads.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Every property below follows this pattern: the setter stores the value and then passes the
  ''' property's own name to NotifyPropertyChanged. That string must match the property name
  ''' exactly, or bound listeners will not see the change.
  ''' </summary>
  Public Property Zähler() As Int64
    Get
      Return _Zähler
    End Get

    Set(ByVal value As Int64)
      _Zähler = value
      Me.NotifyPropertyChanged("Zähler")
    End Set
  End Property

  Public Property Datum() As DateTime
    Get
      Return _Datum
    End Get

    Set(ByVal value As DateTime)
      _Datum = value
      Me.NotifyPropertyChanged("Datum")
    End Set
  End Property

  Public Property Zeit() As String
    Get
      Return _Zeit
    End Get

    Set(ByVal value As String)
      _Zeit = value
      Me.NotifyPropertyChanged("Zeit")
    End Set
  End Property

  Public Property Nebenstelle() As String
    Get
      Return _Nebenstelle
    End Get

    Set(ByVal value As String)
      _Nebenstelle = value
      Me.NotifyPropertyChanged("Nebenstelle")
    End Set
  End Property

  Public Property AL() As String
    Get
      Return _AL
    End Get

    Set(ByVal value As String)
      _AL = value
      Me.NotifyPropertyChanged("AL")
    End Set
  End Property

  Public Property Rufnummer() As String
    Get
      Return _Rufnummer
    End Get

    Set(ByVal value As String)
      _Rufnummer = value
      Me.NotifyPropertyChanged("Rufnummer")
    End Set
  End Property

  Public Property Einheiten() As String
    Get
      Return _Einheiten
    End Get

    Set(ByVal value As String)
      _Einheiten = value
      Me.NotifyPropertyChanged("Einheiten")
    End Set
  End Property

  Public Property Preis() As String
    Get
      Return _Preis
    End Get

    Set(ByVal value As String)
      _Preis = value
      Me.NotifyPropertyChanged("Preis")
    End Set
  End Property

  Public Property Bemerkung() As String
    Get
      Return _Bemerkung
    End Get

    Set(ByVal value As String)
      _Bemerkung = value
      Me.NotifyPropertyChanged("Bemerkung")
    End Set
  End Property

  Public Property ALTATECNummer() As Int64
    Get
      Return _ALTATECNummer
    End Get

    Set(ByVal value As Int64)
      _ALTATECNummer = value
      Me.NotifyPropertyChanged("ALTATECNummer")
    End Set
  End Property

  Public Property User() As String
    Get
      Return _User
    End Get

    Set(ByVal value As String)
      _User = value
      Me.NotifyPropertyChanged("User")
    End Set
  End Property

  Public Property Kundenname() As String
    Get
      Return _Kundenname
    End Get

    Set(ByVal value As String)
      _Kundenname = value
      Me.NotifyPropertyChanged("Kundenname")
    End Set
  End Property

  Public Property ASP() As String
    Get
      Return _ASP
    End Get

    Set(ByVal value As String)
      _ASP = value
      Me.NotifyPropertyChanged("ASP")
    End Set
  End Property

  Public Property Ue48() As Int64
    Get
      Return _Ue48
    End Get

    Set(ByVal value As Int64)
      _Ue48 = value
      Me.NotifyPropertyChanged("Ue48")
    End Set
  End Property

  Public Property Ue49() As Int32
    Get
      Return _Ue49
    End Get

    Set(ByVal value As Int32)
      _Ue49 = value
      Me.NotifyPropertyChanged("Ue49")
    End Set
  End Property

  Public Property Ue50() As Int64
    Get
      Return _Ue50
    End Get

    Set(ByVal value As Int64)
      _Ue50 = value
      Me.NotifyPropertyChanged("Ue50")
    End Set
  End Property

  Public Property BemerkungNeu() As String
    Get
      Return _BemerkungNeu
    End Get

    Set(ByVal value As String)
      _BemerkungNeu = value
      Me.NotifyPropertyChanged("BemerkungNeu")
    End Set
  End Property

  Public Property TStamp() As DateTime
    Get
      Return _TStamp
    End Get

    Set(ByVal value As DateTime)
      _TStamp = value
      Me.NotifyPropertyChanged("TStamp")
    End Set
  End Property

  Public Property Notiz() As String
    Get
      Return _Notiz
    End Get

    Set(ByVal value As String)
      _Notiz = value
      Me.NotifyPropertyChanged("Notiz")
    End Set
  End Property

  Public Property Erledigt() As Int32
    Get
      Return _Erledigt
    End Get

    Set(ByVal value As Int32)
      _Erledigt = value
      Me.NotifyPropertyChanged("Erledigt")
    End Set
  End Property

  Public Property ASPNummer() As Int64
    Get
      Return _ASPNummer
    End Get

    Set(ByVal value As Int64)
      _ASPNummer = value
      Me.NotifyPropertyChanged("ASPNummer")
    End Set
  End Property

  ''' <summary>
  ''' Runs a SELECT on telefoneinheiten and maps each result row to a new entity. sFelder is either
  ''' "*" or a comma-separated column list, and WhereBediengung is inserted verbatim after WHERE
  ''' unless it is empty. The result is never Nothing; a query with no rows yields an empty
  ''' collection.
  ''' </summary>
  Public Function Gettelefoneinheiten(ByVal sFelder As String, WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of telefoneinheiten)
    Dim Liste As New ObservableCollection(Of telefoneinheiten)
    altatecClient.Init(Nothing)
    Dim Abfrage As String = String.Empty
    ' Normalises the field list for the mapping switch below. It uppercases the list, strips a
    ' "TELEFONEINHEITEN." qualifier and splits on commas. Example: "telefoneinheiten.Datum,
    ' Rufnummer" becomes "DATUM, RUFNUMMER", then the items "DATUM" and " RUFNUMMER"; the loop
    ' trims the second one.
    Dim Felderliste() As String = Split(sFelder.ToUpper.Replace("TELEFONEINHEITEN.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        Abfrage = "SELECT * FROM telefoneinheiten;"
      Else
        Abfrage = String.Format("SELECT * FROM telefoneinheiten WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        Abfrage = String.Format("SELECT {0} FROM telefoneinheiten;", sFelder)
      Else
        Abfrage = String.Format("SELECT {0} FROM telefoneinheiten WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    ' The statement sent to the database is the one built here, and it replaces the text from the
    ' branch above. With sFelder "*" this still produces SELECT *, because the field text is
    ' inserted as given.
    If WhereBediengung = String.Empty Then
      Abfrage = String.Format("SELECT {0} FROM telefoneinheiten;", sFelder)
    Else
      Abfrage = String.Format("SELECT {0} FROM telefoneinheiten WHERE {1}; ", sFelder, WhereBediengung)
    End If
    ' The Using block disposes the container, and with it the reader, even if a cast inside the
    ' loop throws.
    Using Container = altatec.Database.MySql.GetContainer(Abfrage, Datenbank)
      If Container.Reader.HasRows Then
        While Container.Reader.Read()
          ' A fresh entity per row. Any column that is NULL or not selected keeps the defaults
          ' from the parameterless constructor.
          Dim neuEntitie As New telefoneinheiten
          ' For "*" the NULL checks use fixed ordinals 0 to 20, while values are read by name.
          ' This only lines up if the table's column order is exactly Zähler, Datum, Zeit …
          ' ASPNummer, as listed here.
          If sFelder = "*" Then
            If Not Container.Reader.IsDBNull(0) Then
              ' CType fails at run time if the database type cannot be converted to Int64. The
              ' same applies to the other numeric casts below.
              neuEntitie.Zähler = CType(Container.Reader("Zähler"), Int64)
            End If
            If Not Container.Reader.IsDBNull(1) Then
              neuEntitie.Datum = Container.Reader.GetDateTime("Datum")
            End If
            If Not Container.Reader.IsDBNull(2) Then
              neuEntitie.Zeit = Container.Reader("Zeit").ToString()
            End If
            If Not Container.Reader.IsDBNull(3) Then
              neuEntitie.Nebenstelle = Container.Reader("Nebenstelle").ToString()
            End If
            If Not Container.Reader.IsDBNull(4) Then
              neuEntitie.AL = Container.Reader("AL").ToString()
            End If
            If Not Container.Reader.IsDBNull(5) Then
              neuEntitie.Rufnummer = Container.Reader("Rufnummer").ToString()
            End If
            If Not Container.Reader.IsDBNull(6) Then
              neuEntitie.Einheiten = Container.Reader("Einheiten").ToString()
            End If
            If Not Container.Reader.IsDBNull(7) Then
              neuEntitie.Preis = Container.Reader("Preis").ToString()
            End If
            If Not Container.Reader.IsDBNull(8) Then
              neuEntitie.Bemerkung = Container.Reader("Bemerkung").ToString()
            End If
            If Not Container.Reader.IsDBNull(9) Then
              neuEntitie.ALTATECNummer = CType(Container.Reader("ALTATECNummer"), Int64)
            End If
            If Not Container.Reader.IsDBNull(10) Then
              neuEntitie.User = Container.Reader("User").ToString()
            End If
            If Not Container.Reader.IsDBNull(11) Then
              neuEntitie.Kundenname = Container.Reader("Kundenname").ToString()
            End If
            If Not Container.Reader.IsDBNull(12) Then
              neuEntitie.ASP = Container.Reader("ASP").ToString()
            End If
            If Not Container.Reader.IsDBNull(13) Then
              neuEntitie.Ue48 = CType(Container.Reader("Ue48"), Int64)
            End If
            If Not Container.Reader.IsDBNull(14) Then
              neuEntitie.Ue49 = CType(Container.Reader("Ue49"), Int32)
            End If
            If Not Container.Reader.IsDBNull(15) Then
              neuEntitie.Ue50 = CType(Container.Reader("Ue50"), Int64)
            End If
            If Not Container.Reader.IsDBNull(16) Then
              neuEntitie.BemerkungNeu = Container.Reader("BemerkungNeu").ToString()
            End If
            If Not Container.Reader.IsDBNull(17) Then
              neuEntitie.TStamp = Container.Reader.GetDateTime("TStamp")
            End If
            If Not Container.Reader.IsDBNull(18) Then
              neuEntitie.Notiz = Container.Reader("Notiz").ToString()
            End If
            If Not Container.Reader.IsDBNull(19) Then
              neuEntitie.Erledigt = CType(Container.Reader("Erledigt"), Int32)
            End If
            If Not Container.Reader.IsDBNull(20) Then
              neuEntitie.ASPNummer = CType(Container.Reader("ASPNummer"), Int64)
            End If
          Else
            ' Only the columns named in sFelder are mapped. Any name not matched by a Case is
            ' silently ignored, so a misspelt or aliased column leaves its property at the
            ' default.
            For Each sFeld As String In Felderliste
              Select Case sFeld.Trim
                Case "ZÄHLER"
                  ' GetOrdinal looks the column up by name in the result set. It throws if a
                  ' matched field name was not actually part of the SELECT.
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zähler")) Then
                    neuEntitie.Zähler = CType(Container.Reader("Zähler"), Int64)
                  End If
                Case "DATUM"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Datum")) Then
                    neuEntitie.Datum = Container.Reader.GetDateTime("Datum")
                  End If
                Case "ZEIT"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zeit")) Then
                    neuEntitie.Zeit = Container.Reader("Zeit").ToString()
                  End If
                Case "NEBENSTELLE"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nebenstelle")) Then
                    neuEntitie.Nebenstelle = Container.Reader("Nebenstelle").ToString()
                  End If
                Case "AL"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AL")) Then
                    neuEntitie.AL = Container.Reader("AL").ToString()
                  End If
                Case "RUFNUMMER"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rufnummer")) Then
                    neuEntitie.Rufnummer = Container.Reader("Rufnummer").ToString()
                  End If
                Case "EINHEITEN"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Einheiten")) Then
                    neuEntitie.Einheiten = Container.Reader("Einheiten").ToString()
                  End If
                Case "PREIS"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preis")) Then
                    neuEntitie.Preis = Container.Reader("Preis").ToString()
                  End If
                Case "BEMERKUNG"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung")) Then
                    neuEntitie.Bemerkung = Container.Reader("Bemerkung").ToString()
                  End If
                ' Both spellings map to the same ALTATECNummer column, matching the constructor's
                ' emisnummer parameter.
                Case "EMISNUMMER", "ALTATECNUMMER"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) Then
                    neuEntitie.ALTATECNummer = CType(Container.Reader("ALTATECNummer"), Int64)
                  End If
                Case "USER"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("User")) Then
                    neuEntitie.User = Container.Reader("User").ToString()
                  End If
                Case "KUNDENNAME"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenname")) Then
                    neuEntitie.Kundenname = Container.Reader("Kundenname").ToString()
                  End If
                Case "ASP"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ASP")) Then
                    neuEntitie.ASP = Container.Reader("ASP").ToString()
                  End If
                Case "UE48"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue48")) Then
                    neuEntitie.Ue48 = CType(Container.Reader("Ue48"), Int64)
                  End If
                Case "UE49"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue49")) Then
                    neuEntitie.Ue49 = CType(Container.Reader("Ue49"), Int32)
                  End If
                Case "UE50"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue50")) Then
                    neuEntitie.Ue50 = CType(Container.Reader("Ue50"), Int64)
                  End If
                Case "BEMERKUNGNEU"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BemerkungNeu")) Then
                    neuEntitie.BemerkungNeu = Container.Reader("BemerkungNeu").ToString()
                  End If
                Case "TSTAMP"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then
                    neuEntitie.TStamp = Container.Reader.GetDateTime("TStamp")
                  End If
                Case "NOTIZ"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Notiz")) Then
                    neuEntitie.Notiz = Container.Reader("Notiz").ToString()
                  End If
                Case "ERLEDIGT"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Erledigt")) Then
                    neuEntitie.Erledigt = CType(Container.Reader("Erledigt"), Int32)
                  End If
                Case "ASPNUMMER"
                  If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ASPNummer")) Then
                    neuEntitie.ASPNummer = CType(Container.Reader("ASPNummer"), Int64)
                  End If
              End Select
            Next
          End If
          ' Each entity keeps the Database it was loaded from, through the property inherited from
          ' EntitieBase.
          neuEntitie.Database = Datenbank
          Liste.Add(neuEntitie)
        End While
      End If
    End Using
    Return Liste
  End Function

  ''' <summary>
  ''' Prepares a string for embedding between single quotes in a statement. Nothing becomes an empty
  ''' string, so a NULL column that was read is written back as ''. Any other value goes through
  ''' MySqlHelper.EscapeString, which escapes quotes and backslashes.
  ''' </summary>
  Private Shared Function SqlText(ByVal sWert As String) As String
    If sWert Is Nothing Then Return String.Empty
    Return MySqlHelper.EscapeString(sWert)
  End Function

  ''' <summary>
  ''' Writes this entity to telefoneinheiten, choosing between INSERT and UPDATE by whether a row
  ''' with this Zähler exists. AnlegenWennNeu controls whether a missing row is created. The Boolean
  ''' result comes from converting ExecuteNonQuery's return value.
  ''' </summary>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
    ' bNew holds the result of existsRecord for the key Me.Zähler. The INSERT branch below runs
    ' when this is False.
    Dim bNew As Boolean = altatec.Database.MySql.existsRecord("telefoneinheiten", "Zähler", Me.Zähler, Datenbank)
    Dim sAbfrage As String = String.Empty
    ' An INSERT happens only when the key is not found and AnlegenWennNeu is True. Every other
    ' combination falls to the UPDATE. With no existing row and AnlegenWennNeu False, that
    ' UPDATE's WHERE matches nothing.
    If Not bNew And AnlegenWennNeu Then
      ' An entity that was never loaded or assigned a key gets one here, before the INSERT text is
      ' built, so the new key is part of the statement.
      If Me.Zähler = -1 Then
        ' When Datenbank is Nothing, a new Database instance supplies the key instead. The Zähler
        ' setter raises a change notification for the new value.
        Me.Zähler = If(Datenbank, New altatec.Database.Database).ZählerID("telefoneinheiten")
      End If
      ' Text columns are quoted and passed through SqlText; numeric columns are appended unquoted
      ' via string conversion. TStamp is not part of this column list.
      sAbfrage = "INSERT INTO telefoneinheiten(Zähler, Datum, Zeit, Nebenstelle, AL, Rufnummer, Einheiten, Preis, Bemerkung, ALTATECNummer, User, Kundenname, ASP, Ue48, Ue49, Ue50, BemerkungNeu, Notiz, Erledigt, ASPNummer) " _
                 & "VALUES (" _
                 & Me.Zähler & ", " _
                 & "'" & SqlDatum(Me.Datum) & "', " _
                 & "'" & SqlText(Me.Zeit) & "', " _
                 & "'" & SqlText(Me.Nebenstelle) & "', " _
                 & "'" & SqlText(Me.AL) & "', " _
                 & "'" & SqlText(Me.Rufnummer) & "', " _
                 & "'" & SqlText(Me.Einheiten) & "', " _
                 & "'" & SqlText(Me.Preis) & "', " _
                 & "'" & SqlText(Me.Bemerkung) & "', " _
                 & Me.ALTATECNummer & ", " _
                 & "'" & SqlText(Me.User) & "', " _
                 & "'" & SqlText(Me.Kundenname) & "', " _
                 & "'" & SqlText(Me.ASP) & "', " _
                 & Me.Ue48 & ", " _
                 & Me.Ue49 & ", " _
                 & Me.Ue50 & ", " _
                 & "'" & SqlText(Me.BemerkungNeu) & "', " _
                 & "'" & SqlText(Me.Notiz) & "', " _
                 & Me.Erledigt & ", " _
                 & Me.ASPNummer & ");"
    Else
      ' Rewrites every column except TStamp. Zähler is set to its own value and also used in the
      ' WHERE clause, so the row's key stays the same.
      sAbfrage = "UPDATE telefoneinheiten SET " _
                 & "Zähler = " & Me.Zähler & ", " _
                 & "Datum = '" & SqlDatum(Me.Datum) & "', " _
                 & "Zeit = '" & SqlText(Me.Zeit) & "', " _
                 & "Nebenstelle = '" & SqlText(Me.Nebenstelle) & "', " _
                 & "AL = '" & SqlText(Me.AL) & "', " _
                 & "Rufnummer = '" & SqlText(Me.Rufnummer) & "', " _
                 & "Einheiten = '" & SqlText(Me.Einheiten) & "', " _
                 & "Preis = '" & SqlText(Me.Preis) & "', " _
                 & "Bemerkung = '" & SqlText(Me.Bemerkung) & "', " _
                 & "ALTATECNummer = " & Me.ALTATECNummer & ", " _
                 & "User = '" & SqlText(Me.User) & "', " _
                 & "Kundenname = '" & SqlText(Me.Kundenname) & "', " _
                 & "ASP = '" & SqlText(Me.ASP) & "', " _
                 & "Ue48 = " & Me.Ue48 & ", " _
                 & "Ue49 = " & Me.Ue49 & ", " _
                 & "Ue50 = " & Me.Ue50 & ", " _
                 & "BemerkungNeu = '" & SqlText(Me.BemerkungNeu) & "', " _
                 & "Notiz = '" & SqlText(Me.Notiz) & "', " _
                 & "Erledigt = " & Me.Erledigt & ", " _
                 & "ASPNummer = " & Me.ASPNummer & " WHERE Zähler = " & Me.Zähler & ";"
    End If
    ' Convert.ToBoolean turns a numeric result into False for 0 and True for any other value. If
    ' ExecuteNonQuery returns an affected-row count, an UPDATE that matched no row therefore
    ' reports False.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sAbfrage, Datenbank))
  End Function

  Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
    ' Deletes by key alone. An entity still holding -1 matches only a row whose Zähler is -1. The
    ' result is converted to Boolean the same way as in Update.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM telefoneinheiten WHERE Zähler = " & Me.Zähler, Datenbank))
  End Function

End Class
