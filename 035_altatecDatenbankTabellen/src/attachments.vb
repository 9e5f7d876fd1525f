Option Explicit On
Imports altatec.MVVM
Imports altatec.Database
Imports altatec.Misc
Imports System.Collections.ObjectModel

Public Class attachments
  Inherits EntitieBase

  ''' <summary>
  ''' Starts at -1 so that Update can tell an unsaved record apart and draw a new number for it
  ''' before inserting.
  ''' </summary>
  Private _Nummer As Int64 = -1
  Private _KorrNummer As Int64
  Private _Dateiname As String
  Private _Dateityp As String
  Private _Pfad As String
  Private _Dateigroesse As Int64
  Private _embeddedjn As Int32
  Private _TStamp As DateTime
  Private _Datei As String
  Private _Position As Int64

  Public Sub New()
  End Sub
  ''' <summary>
  ''' Fills the backing fields directly, so unlike the property setters it raises no change
  ''' notifications.
  ''' </summary>
  Public Sub New(ByVal nummer As Int64,
  ByVal korrnummer As Int64,
  ByVal dateiname As String,
  ByVal dateityp As String,
  ByVal pfad As String,
  ByVal dateigroesse As Int64,
  ByVal embeddedjn As Int32,
  ByVal tstamp As DateTime,
  ByVal datei As String,
  ByVal position As Int64)
    _Nummer = nummer
    _KorrNummer = korrnummer
    _Dateiname = dateiname
    _Dateityp = dateityp
    _Pfad = pfad
    _Dateigroesse = dateigroesse
    _embeddedjn = embeddedjn
    _TStamp = tstamp
    _Datei = datei
    _Position = position
  End Sub
  ''' <summary>
  ''' Each setter stores the value and then raises NotifyPropertyChanged with the property's own
  ''' name, so bound views refresh after any assignment made after construction.
  ''' </summary>
  Public Property Nummer As Int64
    Get
      Return _Nummer
    End Get
    Set(ByVal value As Int64)
      _Nummer = value
      NotifyPropertyChanged("Nummer")
    End Set
  End Property
  Public Property KorrNummer As Int64
    Get
      Return _KorrNummer
    End Get
    Set(ByVal value As Int64)
      _KorrNummer = value
      NotifyPropertyChanged("KorrNummer")
    End Set
  End Property
  Public Property Dateiname As String
    Get
      Return _Dateiname
    End Get
    Set(ByVal value As String)
      _Dateiname = value
      NotifyPropertyChanged("Dateiname")
    End Set
  End Property
  Public Property Dateityp As String
    Get
      Return _Dateityp
    End Get
    Set(ByVal value As String)
      _Dateityp = value
      NotifyPropertyChanged("Dateityp")
    End Set
  End Property
  Public Property Pfad As String
    Get
      Return _Pfad
    End Get
    Set(ByVal value As String)
      _Pfad = value
      NotifyPropertyChanged("Pfad")
    End Set
  End Property
  Public Property Dateigroesse As Int64
    Get
      Return _Dateigroesse
    End Get
    Set(ByVal value As Int64)
      _Dateigroesse = value
      NotifyPropertyChanged("Dateigroesse")
    End Set
  End Property
  Public Property embeddedjn As Int32
    Get
      Return _embeddedjn
    End Get
    Set(ByVal value As Int32)
      _embeddedjn = value
      NotifyPropertyChanged("embeddedjn")
    End Set
  End Property
  Public Property TStamp As DateTime
    Get
      Return _TStamp
    End Get
    Set(ByVal value As DateTime)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property
  Public Property Datei As String
    Get
      Return _Datei
    End Get
    Set(ByVal value As String)
      _Datei = value
      NotifyPropertyChanged("Datei")
    End Set
  End Property
  Public Property Position As Int64
    Get
      Return _Position
    End Get
    Set(ByVal value As Int64)
      _Position = value
      NotifyPropertyChanged("Position")
    End Set
  End Property
  ''' <summary>
  ''' Returns an empty collection rather than Nothing when no rows match. sFelder is either "*" or a
  ''' comma-separated column list, and only the listed columns are copied into each record. Unlisted
  ''' properties keep their defaults; for example, Nummer stays -1.
  ''' </summary>
  Public Function Getattachments(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of attachments)
    Dim tmp As ObservableCollection(Of attachments) = New ObservableCollection(Of attachments)
    altatecClient.Init(Nothing)
    Dim sSql As String = String.Empty
    ' Uppercasing and stripping the "ATTACHMENTS." prefix lets the list be matched
    ' case-insensitively. For example, "attachments.Nummer, Pfad" becomes "NUMMER" and " PFAD",
    ' and the Trim in the Select Case removes the leading space.
    Dim Felder() As String = Split(sFelder.ToUpper.Replace("ATTACHMENTS.", ""), ",")
    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        sSql = "SELECT * FROM attachments;"
      Else
        sSql = String.Format("SELECT * FROM attachments WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        sSql = String.Format("SELECT {0} FROM attachments;", sFelder)
      Else
        sSql = String.Format("SELECT {0} FROM attachments WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If
    ' This statement replaces the one built above and is the one executed. With sFelder "*" it
    ' still produces SELECT * FROM attachments.
    If WhereBediengung = String.Empty Then
      sSql = String.Format("SELECT {0} FROM attachments;", sFelder)
    Else
      sSql = String.Format("SELECT {0} FROM attachments WHERE {1}; ", sFelder, WhereBediengung)
    End If
    Using dispCon As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
      If dispCon.Reader.HasRows Then
        Do While (dispCon.Reader.Read())
          Dim act As attachments = New attachments
          ' The "*" branch reads the null checks by position 0 to 9, so it depends on the table's
          ' columns being in exactly this order.
          If sFelder = "*" Then
            If dispCon.Reader.IsDBNull(0) = False Then act.Nummer = dispCon.Reader("Nummer")
            If dispCon.Reader.IsDBNull(1) = False Then act.KorrNummer = dispCon.Reader("KorrNummer")
            If dispCon.Reader.IsDBNull(2) = False Then act.Dateiname = dispCon.Reader("Dateiname").ToString
            If dispCon.Reader.IsDBNull(3) = False Then act.Dateityp = dispCon.Reader("Dateityp").ToString
            If dispCon.Reader.IsDBNull(4) = False Then act.Pfad = dispCon.Reader("Pfad").ToString
            If dispCon.Reader.IsDBNull(5) = False Then act.Dateigroesse = dispCon.Reader("Dateigroesse")
            If dispCon.Reader.IsDBNull(6) = False Then act.embeddedjn = dispCon.Reader("embeddedjn")
            If dispCon.Reader.IsDBNull(7) = False Then act.TStamp = dispCon.Reader.GetDateTime("TStamp")
            If dispCon.Reader.IsDBNull(8) = False Then act.Datei = dispCon.Reader("Datei").ToString
            If dispCon.Reader.IsDBNull(9) = False Then act.Position = dispCon.Reader("Position")
          Else
            For Each sFeld As String In Felder
              ' A name that matches no Case, such as a misspelled column, is silently skipped
              ' instead of raising an error.
              Select Case sFeld.Trim
                Case "NUMMER"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Nummer")) = False Then act.Nummer = dispCon.Reader("Nummer")
                Case "KORRNUMMER"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("KorrNummer")) = False Then act.KorrNummer = dispCon.Reader("KorrNummer")
                Case "DATEINAME"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Dateiname")) = False Then act.Dateiname = dispCon.Reader("Dateiname").ToString
                Case "DATEITYP"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Dateityp")) = False Then act.Dateityp = dispCon.Reader("Dateityp").ToString
                Case "PFAD"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Pfad")) = False Then act.Pfad = dispCon.Reader("Pfad").ToString
                Case "DATEIGROESSE"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Dateigroesse")) = False Then act.Dateigroesse = dispCon.Reader("Dateigroesse")
                Case "EMBEDDEDJN"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("embeddedjn")) = False Then act.embeddedjn = dispCon.Reader("embeddedjn")
                Case "TSTAMP"
                  ' GetDateTime is called by column name here, the same as in the "*" branch.
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("TStamp")) = False Then act.TStamp = dispCon.Reader.GetDateTime("TStamp")
                Case "DATEI"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Datei")) = False Then act.Datei = dispCon.Reader("Datei").ToString
                Case "POSITION"
                  If dispCon.Reader.IsDBNull(dispCon.Reader.GetOrdinal("Position")) = False Then act.Position = dispCon.Reader("Position")
              End Select
            Next
          End If
          ' Each loaded record keeps the database it was read from.
          act.Database = Datenbank
          tmp.Add(act)
        Loop
      End If
    End Using
    Return tmp
  End Function
  ''' <summary>
  ''' Whether to INSERT or UPDATE is decided by whether a row with this Nummer already exists. If
  ''' the row is missing and AnlegenWennNeu is False, the UPDATE branch runs anyway and matches no
  ''' row. CBool turns a zero result from ExecuteNonQuery into False and any other number into True.
  ''' </summary>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
    Dim mitAnlegen As Boolean = altatec.Database.MySql.existsRecord("attachments", "Nummer", Me.Nummer, Datenbank)
    Dim sSql As String = String.Empty
    If mitAnlegen = False And AnlegenWennNeu = True Then
      ' If Datenbank is Nothing, a new Database instance is used only to obtain the number from
      ' ZählerID. The number is assigned to Me.Nummer before the INSERT text is built, so the
      ' object keeps it afterwards.
      If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database).ZählerID("attachments")
      ' Text columns are wrapped in quotes and passed through SqlText, while numeric columns are
      ' formatted directly. TStamp is not part of the column list.
      sSql = "INSERT INTO attachments(Nummer, KorrNummer, Dateiname, Dateityp, Pfad, Dateigroesse, embeddedjn, Datei, Position) " & _
      String.Format("VALUES ({0}, {1}, '{2}', '{3}', '{4}', {5}, {6}, '{7}', {8});", _
                  Me.Nummer, Me.KorrNummer, SqlText(Me.Dateiname), SqlText(Me.Dateityp), SqlText(Me.Pfad), Me.Dateigroesse, Me.embeddedjn, SqlText(Me.Datei), Me.Position)
    Else
      ' Nummer is both set and used in the WHERE clause with the same value, so the key itself
      ' never changes through this statement.
      sSql = "UPDATE attachments " & _
      String.Format("SET Nummer = {0}, KorrNummer = {1}, Dateiname = '{2}', Dateityp = '{3}', Pfad = '{4}', Dateigroesse = {5}, embeddedjn = {6}, Datei = '{7}', Position = {8} WHERE Nummer = {0};", _
                Me.Nummer, Me.KorrNummer, SqlText(Me.Dateiname), SqlText(Me.Dateityp), SqlText(Me.Pfad), Me.Dateigroesse, Me.embeddedjn, SqlText(Me.Datei), Me.Position)
    End If
    Dim ret = altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank)
    Return CBool(ret)
  End Function
  Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
    ' Removes only the row whose Nummer equals this object's Nummer. The object itself is left
    ' unchanged.
    Dim sSql As String = "DELETE FROM attachments WHERE Nummer = " & CType(Me.Nummer, String)
    Dim ret = altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank)
    Return CBool(ret)
  End Function

  ''' <summary>
  ''' A Nothing value is passed through unchanged. String.Format renders Nothing as empty text, so
  ''' '{2}' ends up as '' in the SQL. Any other value has its quotes and backslashes escaped by the
  ''' MySQL client helper so it can sit inside single quotes.
  ''' </summary>
  Private Shared Function SqlText(ByVal value As String) As String
    If value Is Nothing Then Return value
    Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
  End Function

End Class
