Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.Options

''' <summary>
''' Warenein und Ausgang
''' </summary>
Public Class lek
  Inherits EntitieBase

  ''' <summary>
  ''' -1 marks an entry that has no number yet. Update replaces it with a new counter value before
  ''' inserting. Getlek leaves it in place when the Nummer column is absent or NULL.
  ''' </summary>
  Private _Nummer As Long = -1
  Private _iArtNummer As Long
  Private _Datum As Date
  Private _dblMenge As Double
  Private _dblEK As Double
  Private _Anwender As String
  Private _TStamp As Date
  Public Sub New()

  End Sub

  ''' <summary>
  ''' Assigns the backing fields directly, so unlike the property setters it raises no change
  ''' notifications.
  ''' </summary>
  Public Sub New(nummer As Long, iartnummer As Long, datum As Date, dblmenge As Double, dblek As Double, anwender As String, tstamp As Date)
    Me._Nummer = nummer
    Me._iArtNummer = iartnummer
    Me._Datum = datum
    Me._dblMenge = dblmenge
    Me._dblEK = dblek
    Me._Anwender = anwender
    Me._TStamp = tstamp
  End Sub

  ''' <summary>
  ''' Each setter stores the value and then calls NotifyPropertyChanged with the property's name,
  ''' even when the new value equals the old one.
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

  Public Property iArtNummer As Long
    Get
      Return _iArtNummer
    End Get
    Set(ByVal value As Long)
      _iArtNummer = value
      NotifyPropertyChanged("iArtNummer")
    End Set
  End Property

  Public Property Datum As Date
    Get
      Return _Datum
    End Get
    Set(ByVal value As Date)
      _Datum = value
      NotifyPropertyChanged("Datum")
    End Set
  End Property

  Public Property dblMenge As Double
    Get
      Return _dblMenge
    End Get
    Set(ByVal value As Double)
      _dblMenge = value
      NotifyPropertyChanged("dblMenge")
    End Set
  End Property

  Public Property dblEK As Double
    Get
      Return _dblEK
    End Get
    Set(ByVal value As Double)
      _dblEK = value
      NotifyPropertyChanged("dblEK")
    End Set
  End Property

  Public Property Anwender As String
    Get
      Return _Anwender
    End Get
    Set(ByVal value As String)
      _Anwender = value
      NotifyPropertyChanged("Anwender")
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
  ''' Runs one SELECT against lek on Datenbank and returns one new lek per row read, so the
  ''' collection is empty when nothing matches. sFelder is either "*" or a comma list of column
  ''' names, with or without a "lek." prefix. WhereBediengung is SQL text placed after WHERE
  ''' unchanged, or String.Empty for no filter.
  ''' </summary>
  Public Function Getlek(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of lek)
    Dim Daten As New ObservableCollection(Of lek)

    altatecClient.Init(Nothing)

    Dim sSql As String = String.Empty
    ' Prepares the column list for the per-column loop: upper case, "LEK." removed, split at
    ' commas. For example "lek.Nummer, lek.Datum" gives "NUMMER" and " DATUM", and the leading
    ' space is trimmed at the Select Case.
    Dim Values() As String = Split(sFelder.ToUpper.Replace("LEK.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        sSql = "SELECT * FROM lek;"
      Else
        sSql = String.Format("SELECT * FROM lek WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        sSql = String.Format("SELECT {0} FROM lek;", sFelder)
      Else
        sSql = String.Format("SELECT {0} FROM lek WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    ' This builds the statement passed to GetContainer, with sFelder inserted verbatim as the
    ' column list. For example, sFelder "Nummer, Datum" with "iArtNummer = 5" gives SELECT Nummer,
    ' Datum FROM lek WHERE iArtNummer = 5;
    If WhereBediengung = String.Empty Then
      sSql = String.Format("SELECT {0} FROM lek;", sFelder)
    Else
      sSql = String.Format("SELECT {0} FROM lek WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
      ' Without rows the loop is skipped and the empty collection is returned.
      If container.Reader.HasRows Then

        While container.Reader.Read()
          Dim daten_lek As New lek()
          ' For "*" the NULL checks use ordinals 0 to 6, so this branch relies on the table's
          ' column order being Nummer, iArtNummer, Datum, dblMenge, dblEK, Anwender, TStamp. A
          ' NULL column keeps the default of a new lek: Nummer -1, numbers 0, Anwender Nothing,
          ' dates Date.MinValue.
          If sFelder = "*" Then
            If Not container.Reader.IsDBNull(0) Then daten_lek.Nummer = container.Reader("Nummer")
            If Not container.Reader.IsDBNull(1) Then daten_lek.iArtNummer = container.Reader("iArtNummer")
            If Not container.Reader.IsDBNull(2) Then daten_lek.Datum = container.Reader.GetDateTime("Datum")
            If Not container.Reader.IsDBNull(3) Then daten_lek.dblMenge = container.Reader("dblMenge")
            If Not container.Reader.IsDBNull(4) Then daten_lek.dblEK = container.Reader("dblEK")
            If Not container.Reader.IsDBNull(5) Then daten_lek.Anwender = container.Reader("Anwender").ToString()
            If Not container.Reader.IsDBNull(6) Then daten_lek.TStamp = container.Reader.GetDateTime("TStamp")

          Else
            ' Only the listed names are read, each located by name. A name that matches no Case,
            ' such as an expression, is skipped, and a listed name missing from the result set
            ' makes GetOrdinal throw.
            For Each Value As String In Values
              Select Case Value.Trim
                Case "NUMMER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then daten_lek.Nummer = container.Reader("Nummer")
                Case "IARTNUMMER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iArtNummer")) Then daten_lek.iArtNummer = container.Reader("iArtNummer")
                Case "DATUM"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Datum")) Then daten_lek.Datum = container.Reader.GetDateTime("Datum")
                Case "DBLMENGE"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblMenge")) Then daten_lek.dblMenge = container.Reader("dblMenge")
                Case "DBLEK"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblEK")) Then daten_lek.dblEK = container.Reader("dblEK")
                Case "ANWENDER"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Anwender")) Then daten_lek.Anwender = container.Reader("Anwender").ToString()
                Case "TSTAMP"
                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then daten_lek.TStamp = container.Reader.GetDateTime("TStamp")

              End Select
            Next
          End If
          ' Database is not declared in this class, so it comes from EntitieBase. Each returned
          ' entry carries the Datenbank it was read from.
          daten_lek.Database = Datenbank
          Daten.Add(daten_lek)

        End While
      End If
    End Using

    Return Daten
  End Function

  ''' <summary>
  ''' Checks for a row with the current Nummer. If there is none and AnlegenWennNeu is True, it
  ''' inserts; otherwise it runs an UPDATE, which matches nothing when the row is absent and
  ''' AnlegenWennNeu is False.
  ''' </summary>
  Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
    Dim sSql As String = String.Empty
    Dim bNeu As Boolean = altatec.Database.MySql.existsRecord("lek", "Nummer", Me.Nummer, Datenbank)
    If bNeu = False And AnlegenWennNeu Then
      ' A Nummer of -1 means unnumbered, so a new one is taken from ZählerID on Datenbank, or on a
      ' new Database when Datenbank is Nothing.
      If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("lek")
      ' TStamp is written neither here nor in the UPDATE, so the value held on the object never
      ' reaches the table. Anwender passes through SqlText and is wrapped in single quotes here.
      sSql = "INSERT INTO lek(Nummer, iArtNummer, Datum, dblMenge, dblEK, Anwender) VALUES (" & Me.Nummer & ", " & Me.iArtNummer & ", '" & SqlDatum(Me.Datum) & "', " & SqlZahl(Me.dblMenge) & ", " & SqlZahl(Me.dblEK) & ", '" & SqlText(Me.Anwender) & "');"

    Else
      ' The WHERE clause uses the current Nummer. After Nummer is changed on a loaded entry, this
      ' statement targets the row with the new number, not the row the entry was read from.
      sSql = "UPDATE lek SET Nummer = " & Me.Nummer & ", iArtNummer = " & Me.iArtNummer & ", Datum = '" & SqlDatum(Me.Datum) & "', dblMenge = " & SqlZahl(Me.dblMenge) & ", dblEK = " & SqlZahl(Me.dblEK) & ", Anwender = '" & SqlText(Me.Anwender) & "' WHERE Nummer = " & Me.Nummer & ";"

    End If

    ' Convert.ToBoolean maps a numeric result of zero to False and any other number to True.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
  End Function

  Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

    ' Deletes by the current Nummer, so an entry still at -1 matches only a row numbered -1.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM lek WHERE Nummer = " & Me.Nummer, Datenbank))
  End Function

  ''' <summary>
  ''' Nothing becomes an empty string, so the column receives '' rather than NULL. Other text is
  ''' escaped by EscapeString so that quotes and backslashes inside it cannot end the surrounding
  ''' single quotes.
  ''' </summary>
  Private Shared Function SqlText(ByVal text As String) As String
    If text Is Nothing Then Return String.Empty
    Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(text)
  End Function

End Class
