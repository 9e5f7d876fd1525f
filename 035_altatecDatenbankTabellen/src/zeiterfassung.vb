Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel

''' <summary>
''' One row of the zeiterfassung table with change-notifying properties, plus the SQL that loads,
''' writes and deletes rows. Update and Delete use Nummer as the key.
''' </summary>
Public Class zeiterfassung
  Inherits EntitieBase

  ''' <summary>
  ''' Nummer starts at -1 so that Update treats an instance from the parameterless constructor as
  ''' having no key yet and draws one from ZählerID when inserting.
  ''' </summary>
  Private _Nummer As Int64 = -1

  Private _Anwender As String

  Private _Kommen As String

  Private _Gehen As String

  Private _Datum As Date

  Private _AnzahlMinuten As Double

  Private _Kategorie As String

  Private _Betreff As String

  Private _pers_nr As Int64

  Private _Urlaubsnummer As Int64

  Private _HalberTag As Int32

  Private _VorNachmittag As String

  Private _SelectKey As String

  Private _EditJN As Int32

  Private _TStamp As Date

  Private _TKBNummer As Int64

  Private _Art As Int32

  ''' <summary>
  ''' Leaves every field at its default: Nummer -1, strings Nothing, numbers 0 and dates
  ''' Date.MinValue. Getzeiterfassung fills in only the columns it reads.
  ''' </summary>
  Public Sub New()

  End Sub

  ''' <summary>
  ''' Assigns the backing fields directly, so building a fully known row raises no change
  ''' notifications, unlike going through the properties.
  ''' </summary>
  Public Sub New(ByVal nummer As Int64, ByVal anwender As String, ByVal kommen As String, ByVal gehen As String, ByVal datum As Date, ByVal anzahlminuten As Double, ByVal kategorie As String, ByVal betreff As String, _
    ByVal pers_nr As Int64, ByVal urlaubsnummer As Int64, ByVal halbertag As Int32, ByVal vornachmittag As String, ByVal selectkey As String, ByVal editjn As Int32, ByVal tstamp As Date, ByVal tkbnummer As Int64, ByVal art As Int32)
    _Nummer = nummer
    _Anwender = anwender
    _Kommen = kommen
    _Gehen = gehen
    _Datum = datum
    _AnzahlMinuten = anzahlminuten
    _Kategorie = kategorie
    _Betreff = betreff
    _pers_nr = pers_nr
    _Urlaubsnummer = urlaubsnummer
    _HalberTag = halbertag
    _VorNachmittag = vornachmittag
    _SelectKey = selectkey
    _EditJN = editjn
    _TStamp = tstamp
    _TKBNummer = tkbnummer
    _Art = art
  End Sub


  Public Property Nummer() As Int64
    Get
      Return _Nummer
    End Get
    Set(ByVal value As Int64)
      _Nummer = value
      NotifyPropertyChanged("Nummer")
    End Set
  End Property

  Public Property Anwender() As String
    Get
      Return _Anwender
    End Get
    Set(ByVal value As String)
      _Anwender = value
      NotifyPropertyChanged("Anwender")
    End Set
  End Property

  Public Property Kommen() As String
    Get
      Return _Kommen
    End Get
    Set(ByVal value As String)
      _Kommen = value
      NotifyPropertyChanged("Kommen")
    End Set
  End Property

  Public Property Gehen() As String
    Get
      Return _Gehen
    End Get
    Set(ByVal value As String)
      _Gehen = value
      NotifyPropertyChanged("Gehen")
    End Set
  End Property

  Public Property Datum() As Date
    Get
      Return _Datum
    End Get
    Set(ByVal value As Date)
      _Datum = value
      NotifyPropertyChanged("Datum")
    End Set
  End Property

  Public Property AnzahlMinuten() As Double
    Get
      Return _AnzahlMinuten
    End Get
    Set(ByVal value As Double)
      _AnzahlMinuten = value
      NotifyPropertyChanged("AnzahlMinuten")
    End Set
  End Property

  Public Property Kategorie() As String
    Get
      Return _Kategorie
    End Get
    Set(ByVal value As String)
      _Kategorie = value
      NotifyPropertyChanged("Kategorie")
    End Set
  End Property

  Public Property Betreff() As String
    Get
      Return _Betreff
    End Get
    Set(ByVal value As String)
      _Betreff = value
      NotifyPropertyChanged("Betreff")
    End Set
  End Property

  Public Property pers_nr() As Int64
    Get
      Return _pers_nr
    End Get
    Set(ByVal value As Int64)
      _pers_nr = value
      NotifyPropertyChanged("pers_nr")
    End Set
  End Property

  Public Property Urlaubsnummer() As Int64
    Get
      Return _Urlaubsnummer
    End Get
    Set(ByVal value As Int64)
      _Urlaubsnummer = value
      NotifyPropertyChanged("Urlaubsnummer")
    End Set
  End Property

  Public Property HalberTag() As Int32
    Get
      Return _HalberTag
    End Get
    Set(ByVal value As Int32)
      _HalberTag = value
      NotifyPropertyChanged("HalberTag")
    End Set
  End Property

  Public Property VorNachmittag() As String
    Get
      Return _VorNachmittag
    End Get
    Set(ByVal value As String)
      _VorNachmittag = value
      NotifyPropertyChanged("VorNachmittag")
    End Set
  End Property

  Public Property SelectKey() As String
    Get
      Return _SelectKey
    End Get
    Set(ByVal value As String)
      _SelectKey = value
      NotifyPropertyChanged("SelectKey")
    End Set
  End Property

  Public Property EditJN() As Int32
    Get
      Return _EditJN
    End Get
    Set(ByVal value As Int32)
      _EditJN = value
      NotifyPropertyChanged("EditJN")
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

  Public Property TKBNummer() As Int64
    Get
      Return _TKBNummer
    End Get
    Set(ByVal value As Int64)
      _TKBNummer = value
      NotifyPropertyChanged("TKBNummer")
    End Set
  End Property

  Public Property Art() As Int32
    Get
      Return _Art
    End Get
    Set(ByVal value As Int32)
      _Art = value
      NotifyPropertyChanged("Art")
    End Set
  End Property


  ''' <summary>
  ''' Builds a SELECT from sFelder and WhereBediengung, which go into the SQL text exactly as given.
  ''' It turns each result row into a new zeiterfassung and returns them in read order. No rows
  ''' gives an empty collection, not Nothing. The method never reads Me, so any instance, even a
  ''' blank one, can serve as the caller.
  ''' </summary>
  Public Function Getzeiterfassung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of zeiterfassung)
    Dim zeiterfassungListe As New ObservableCollection(Of zeiterfassung)
    Dim SQLBefehl As String
    altatecClient.Init(Nothing)
    SQLBefehl = [String].Empty
    ' Normalises the field list for the Select Case below: it is upper-cased, the table prefix is
    ' removed and the text is split on commas. For example, "zeiterfassung.Nummer, Datum" gives
    ' "NUMMER" and " DATUM", and the second becomes "DATUM" once it is trimmed.
    Dim FelderArray() As String = Split(sFelder.ToUpper().Replace("ZEITERFASSUNG.", ""), ",")
    If sFelder = "*" Then
      If WhereBediengung = [String].Empty Then
        SQLBefehl = "SELECT * FROM zeiterfassung;"
      Else
        SQLBefehl = [String].Format("SELECT * FROM zeiterfassung WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = [String].Empty Then
        SQLBefehl = [String].Format("SELECT {0} FROM zeiterfassung;", sFelder)
      Else
        SQLBefehl = [String].Format("SELECT {0} FROM zeiterfassung WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If
    ' In VB, a WhereBediengung of Nothing compares equal to String.Empty, so it also yields the
    ' statement without a WHERE clause.
    If WhereBediengung = [String].Empty Then
      SQLBefehl = [String].Format("SELECT {0} FROM zeiterfassung;", sFelder)
    Else
      SQLBefehl = [String].Format("SELECT {0} FROM zeiterfassung WHERE {1}; ", sFelder, WhereBediengung)
    End If
    ' The Using block disposes the container when the loop ends or when an exception leaves the
    ' block.
    Using DataContainer = altatec.Database.MySql.GetContainer(SQLBefehl, Datenbank)
      If DataContainer.Reader.HasRows Then
        While DataContainer.Reader.Read
          ' Values are assigned through the properties, so each copied column raises one
          ' NotifyPropertyChanged before the item is added to the list.
          Dim DS As New zeiterfassung()
          ' With "*", columns are tested for NULL by position 0 to 16 but read by name. This
          ' branch therefore relies on the table's columns being ordered Nummer, Anwender, Kommen
          ' … Art, exactly as below. A reordered table would test one column and read another.
          If sFelder = "*" Then
            If DataContainer.Reader.IsDBNull(0) = False Then
              DS.Nummer = CLng(DataContainer.Reader("Nummer"))
            End If
            If DataContainer.Reader.IsDBNull(1) = False Then
              DS.Anwender = DataContainer.Reader("Anwender").ToString
            End If
            If DataContainer.Reader.IsDBNull(2) = False Then
              DS.Kommen = DataContainer.Reader("Kommen").ToString
            End If
            If DataContainer.Reader.IsDBNull(3) = False Then
              DS.Gehen = DataContainer.Reader("Gehen").ToString
            End If
            If DataContainer.Reader.IsDBNull(4) = False Then
              DS.Datum = DataContainer.Reader.GetDateTime("Datum")
            End If
            If DataContainer.Reader.IsDBNull(5) = False Then
              DS.AnzahlMinuten = CDbl(DataContainer.Reader("AnzahlMinuten"))
            End If
            If DataContainer.Reader.IsDBNull(6) = False Then
              DS.Kategorie = DataContainer.Reader("Kategorie").ToString
            End If
            If DataContainer.Reader.IsDBNull(7) = False Then
              DS.Betreff = DataContainer.Reader("Betreff").ToString
            End If
            If DataContainer.Reader.IsDBNull(8) = False Then
              DS.pers_nr = CLng(DataContainer.Reader("pers_nr"))
            End If
            If DataContainer.Reader.IsDBNull(9) = False Then
              DS.Urlaubsnummer = CLng(DataContainer.Reader("Urlaubsnummer"))
            End If
            If DataContainer.Reader.IsDBNull(10) = False Then
              DS.HalberTag = CInt(DataContainer.Reader("HalberTag"))
            End If
            If DataContainer.Reader.IsDBNull(11) = False Then
              DS.VorNachmittag = DataContainer.Reader("VorNachmittag").ToString
            End If
            If DataContainer.Reader.IsDBNull(12) = False Then
              DS.SelectKey = DataContainer.Reader("SelectKey").ToString
            End If
            If DataContainer.Reader.IsDBNull(13) = False Then
              DS.EditJN = CInt(DataContainer.Reader("EditJN"))
            End If
            If DataContainer.Reader.IsDBNull(14) = False Then
              DS.TStamp = DataContainer.Reader.GetDateTime("TStamp")
            End If
            If DataContainer.Reader.IsDBNull(15) = False Then
              DS.TKBNummer = CLng(DataContainer.Reader("TKBNummer"))
            End If
            If DataContainer.Reader.IsDBNull(16) = False Then
              DS.Art = CInt(DataContainer.Reader("Art"))
            End If
          Else
            ' With an explicit list, only the named columns are copied, and names outside the Case
            ' list are ignored. A NULL value jumps to the next field through Continue For and
            ' leaves that property at its default; for example, Nummer stays -1.
            For Each Feld As String In FelderArray
              Select Case Feld.Trim
                Case "NUMMER"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Nummer")) = True Then Continue For
                  DS.Nummer = CLng(DataContainer.Reader("Nummer"))
                Case "ANWENDER"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Anwender")) = True Then Continue For
                  DS.Anwender = DataContainer.Reader("Anwender").ToString
                Case "KOMMEN"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Kommen")) = True Then Continue For
                  DS.Kommen = DataContainer.Reader("Kommen").ToString
                Case "GEHEN"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Gehen")) = True Then Continue For
                  DS.Gehen = DataContainer.Reader("Gehen").ToString
                Case "DATUM"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Datum")) = True Then Continue For
                  DS.Datum = DataContainer.Reader.GetDateTime("Datum")
                Case "ANZAHLMINUTEN"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("AnzahlMinuten")) = True Then Continue For
                  DS.AnzahlMinuten = CDbl(DataContainer.Reader("AnzahlMinuten"))
                Case "KATEGORIE"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Kategorie")) = True Then Continue For
                  DS.Kategorie = DataContainer.Reader("Kategorie").ToString
                Case "BETREFF"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Betreff")) = True Then Continue For
                  DS.Betreff = DataContainer.Reader("Betreff").ToString
                Case "PERS_NR"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("pers_nr")) = True Then Continue For
                  DS.pers_nr = CLng(DataContainer.Reader("pers_nr"))
                Case "URLAUBSNUMMER"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Urlaubsnummer")) = True Then Continue For
                  DS.Urlaubsnummer = CLng(DataContainer.Reader("Urlaubsnummer"))
                Case "HALBERTAG"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("HalberTag")) = True Then Continue For
                  DS.HalberTag = CInt(DataContainer.Reader("HalberTag"))
                Case "VORNACHMITTAG"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("VorNachmittag")) = True Then Continue For
                  DS.VorNachmittag = DataContainer.Reader("VorNachmittag").ToString
                Case "SELECTKEY"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("SelectKey")) = True Then Continue For
                  DS.SelectKey = DataContainer.Reader("SelectKey").ToString
                Case "EDITJN"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("EditJN")) = True Then Continue For
                  DS.EditJN = CInt(DataContainer.Reader("EditJN"))
                Case "TSTAMP"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("TStamp")) = True Then Continue For
                  DS.TStamp = DataContainer.Reader.GetDateTime("TStamp")
                Case "TKBNUMMER"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("TKBNummer")) = True Then Continue For
                  DS.TKBNummer = CLng(DataContainer.Reader("TKBNummer"))
                Case "ART"
                  If DataContainer.Reader.IsDBNull(DataContainer.Reader.GetOrdinal("Art")) = True Then Continue For
                  DS.Art = CInt(DataContainer.Reader("Art"))
              End Select
            Next
          End If
          ' Every returned entity is tied to the Datenbank the query ran on.
          DS.Database = Datenbank
          zeiterfassungListe.Add(DS)
        End While
      End If
    End Using
    Return zeiterfassungListe
  End Function

  ''' <summary>
  ''' Looks up whether a row with the current Nummer exists. It inserts only when that row is absent
  ''' and AnlegenWennNeu is True; in every other case it runs an UPDATE. With AnlegenWennNeu False
  ''' and no matching row, that UPDATE matches nothing.
  ''' </summary>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
    Dim SatzExistiert As Boolean = altatec.Database.MySql.existsRecord("zeiterfassung", "Nummer", Me.Nummer, Datenbank)
    Dim SQLBefehl As String = String.Empty
    If SatzExistiert = False And AnlegenWennNeu = True Then
      ' Only the default Nummer of -1 draws a new number. A Nummer the caller set is inserted as
      ' it is. When Datenbank is Nothing, a new Database instance supplies the counter.
      If Nummer = -1 Then
        Dim Datenhaltung As Database.Database = If(Datenbank, New Database.Database)
        Nummer = Datenhaltung.ZählerID("zeiterfassung")
      End If
      ' Text values pass through SqlText and are wrapped in single quotes, while the integer
      ' fields are concatenated directly. A Nothing string concatenates as an empty string, so it
      ' is stored as '' rather than NULL. TStamp is not among the columns written by either
      ' statement.
      SQLBefehl = "INSERT INTO zeiterfassung(Nummer, Anwender, Kommen, Gehen, Datum, AnzahlMinuten, Kategorie, Betreff, pers_nr, Urlaubsnummer, HalberTag, VorNachmittag, SelectKey, EditJN, TKBNummer, Art) VALUES (" & Nummer & ", '" & SqlText(Anwender) & "', '" & SqlText(Kommen) & "', '" & SqlText(Gehen) & "', '" & SqlDatum(Datum) & "', " & SqlZahl(AnzahlMinuten) & ", '" & SqlText(Kategorie) & "', '" & SqlText(Betreff) & "', " & pers_nr & ", " & Urlaubsnummer & ", " & _
         HalberTag & ", '" & SqlText(VorNachmittag) & "', '" & SqlText(SelectKey) & "', " & EditJN & ", " & TKBNummer & ", " & Art & ");"
    Else
      ' The WHERE clause uses the current Nummer, so SET Nummer = Nummer leaves the key as it is.
      ' If Nummer was changed after loading, this statement targets the row carrying the new
      ' number.
      SQLBefehl = "UPDATE zeiterfassung SET Nummer = " & Nummer & ", Anwender = '" & SqlText(Anwender) & "', Kommen = '" & SqlText(Kommen) & "', Gehen = '" & SqlText(Gehen) & "', Datum = '" & SqlDatum(Datum) & "', AnzahlMinuten = " & SqlZahl(AnzahlMinuten) & ", Kategorie = '" & SqlText(Kategorie) & "', Betreff = '" & SqlText(Betreff) & "', pers_nr = " & pers_nr & ", Urlaubsnummer = " & Urlaubsnummer & ", HalberTag = " & HalberTag & ", VorNachmittag = '" & SqlText(VorNachmittag) & "', SelectKey = '" & SqlText(SelectKey) & "', EditJN = " & EditJN & ", TKBNummer = " & TKBNummer & ", Art = " & Art & " WHERE Nummer = " & Nummer & ";"
    End If
    ' Convert.ToBoolean turns a result of 0 into False and any other number into True.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQLBefehl, Datenbank))
  End Function

  Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
    ' Nummer 42, for example, gives "DELETE FROM zeiterfassung WHERE Nummer = 42". The result is
    ' True only when the call reports a non-zero number.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM zeiterfassung WHERE Nummer = " & Nummer, Datenbank))
  End Function

  ''' <summary>
  ''' Nothing is returned unchanged. Any other value goes through MySqlHelper.EscapeString, which
  ''' escapes quote and backslash characters so the text can sit between the single quotes of the
  ''' statements above.
  ''' </summary>
  Private Shared Function SqlText(ByVal Wert As String) As String
    If Wert Is Nothing Then Return Wert
    Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
  End Function
End Class
