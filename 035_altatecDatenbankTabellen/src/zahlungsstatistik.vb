' Maps rows of the MySQL table zahlungsstatistik to bindable objects and writes them back. Each
' property setter stores its value in a private field and then raises NotifyPropertyChanged from
' the base class, so bound views refresh. Getzahlungsstatistik builds a SELECT from a field list
' and an optional condition, reads the rows through a disposable container and fills one new
' instance per row, copying only non-NULL columns and attaching the Database used. Update picks
' INSERT or UPDATE by checking whether a row with the current Nummer exists, and draws a new
' number from ZählerID when Nummer is still -1. Delete removes the row by Nummer, so Nummer is the
' key shared by all three operations.
Imports MySql.Data.MySqlClient

''' <summary>
''' Die Tabelle für die Daten mit
''' </summary>
Public Class zahlungsstatistik
  Inherits MVVM.EntitieBase

#Region "Konstruktoren"
  ''' <summary>
  ''' Erstellt eine neue leere Instanz des Objektes zahlungsstatistik
  ''' </summary>
  Sub New()
      ' -1 marks an instance that has no database number yet; Update tests for exactly this value
      ' before asking ZählerID for a fresh number ahead of an INSERT.
      dieNummer = -1
  End Sub
  ''' <summary>
  ''' Erstellt eine neue Instanz des Objekts zahlungsstatistik und übergibt dabei alle Werte
  ''' </summary>
  Sub New(ByVal nummer As Int64, ByVal iauftragsnummer As Int64, ByVal betreff As String, ByVal rechnungsdatum As Date, ByVal betrag As Double, ByVal tstamp As Date, ByVal gegenkonto As Int64, ByVal konto As Int64, ByVal belegfeld1 As String, ByVal belegfeld2 As String, ByVal fibu As Int64, ByVal schluessel As Int64, ByVal text As String, ByVal datum As Date, ByVal mandantennummer As Int32)
      dieNummer = -1
      ' The constructor writes the fields directly instead of going through the properties, so no
      ' change notifications are raised while the object is being built.
      dieNummer = nummer
      diesiAuftragsnummer = iauftragsnummer
      dieBetreff = betreff
      dieRechnungsdatum = rechnungsdatum
      dieBetrag = betrag
      dieTStamp = tstamp
      dieGegenkonto = gegenkonto
      dieKonto = konto
      dieBelegfeld1 = belegfeld1
      dieBelegfeld2 = belegfeld2
      dieFIBU = fibu
      dieSchluessel = schluessel
      dieText = text
      dieDatum = datum
      dieMandantennummer = mandantennummer
  End Sub
#End Region

#Region "Felder"
  ''' <summary>
  ''' Key used by the existence check and the WHERE clauses of Update and Delete; it is -1 until a
  ''' number is assigned or read from a row.
  ''' </summary>
  Dim dieNummer As Int64
  Dim diesiAuftragsnummer As Int64
  Dim dieBetreff As String
  Dim dieRechnungsdatum As Date
  Dim dieBetrag As Double
  Dim dieTStamp As Date
  Dim dieGegenkonto As Int64
  Dim dieKonto As Int64
  Dim dieBelegfeld1 As String
  Dim dieBelegfeld2 As String
  Dim dieFIBU As Int64
  Dim dieSchluessel As Int64
  Dim dieText As String
  Dim dieDatum As Date
  Dim dieMandantennummer As Int32
#End Region

#Region "Properties"
  ''' <summary>
  ''' Die Nummer des Eintrags
  ''' </summary>
  Public Property Nummer As Int64
      Get
          Return dieNummer
      End Get
      Set(ByVal value As Int64)
          dieNummer = value
          ' The name passed here must match the property name exactly, or bound views will not
          ' refresh. It is raised on every set, even when the value is unchanged, and every setter
          ' below follows the same pattern.
          NotifyPropertyChanged("Nummer")
      End Set
  End Property
  ''' <summary>
  ''' Die Auftragsnummer des verkauften Artikels
  ''' </summary>
  Public Property iAuftragsnummer As Int64
      Get
          Return diesiAuftragsnummer
      End Get
      Set(ByVal value As Int64)
          diesiAuftragsnummer = value
          NotifyPropertyChanged("iAuftragsnummer")
      End Set
  End Property
  ''' <summary>
  ''' Der Betreff des Auftrages
  ''' </summary>
  Public Property Betreff As String
      Get
          Return dieBetreff
      End Get
      Set(ByVal value As String)
          dieBetreff = value
          NotifyPropertyChanged("Betreff")
      End Set
  End Property
  ''' <summary>
  ''' Das Datum der Erstellung der Rechnung
  ''' </summary>
  Public Property Rechnungsdatum As Date
      Get
          Return dieRechnungsdatum
      End Get
      Set(ByVal value As Date)
          dieRechnungsdatum = value
          NotifyPropertyChanged("Rechnungsdatum")
      End Set
  End Property
  ''' <summary>
  ''' Der Preis
  ''' </summary>
  Public Property Betrag As Double
      Get
          Return dieBetrag
      End Get
      Set(ByVal value As Double)
          dieBetrag = value
          NotifyPropertyChanged("Betrag")
      End Set
  End Property
  ''' <summary>
  ''' Das Datum des Anlegens dieses Eintrags
  ''' </summary>
  Public Property TStamp As Date
      Get
          Return dieTStamp
      End Get
      Set(ByVal value As Date)
          dieTStamp = value
          NotifyPropertyChanged("TStamp")
      End Set
  End Property
  ''' <summary>
  ''' Das Gegenkonto der Zahlung
  ''' </summary>
  Public Property Gegenkonto As Int64
      Get
          Return dieGegenkonto
      End Get
      Set(ByVal value As Int64)
          dieGegenkonto = value
          NotifyPropertyChanged("Gegenkonto")
      End Set
  End Property
  ''' <summary>
  ''' Das Konto der Zahlung
  ''' </summary>
  Public Property Konto As Int64
      Get
          Return dieKonto
      End Get
      Set(ByVal value As Int64)
          dieKonto = value
          NotifyPropertyChanged("Konto")
      End Set
  End Property
  ''' <summary>
  ''' Weitere Informationen zu diesem Eintrag
  ''' </summary>
  Public Property Belegfeld1 As String
      Get
          Return dieBelegfeld1
      End Get
      Set(ByVal value As String)
          dieBelegfeld1 = value
          NotifyPropertyChanged("Belegfeld1")
      End Set
  End Property
  ''' <summary>
  ''' Weitere Informationen zu diesem Eintrag
  ''' </summary>
  Public Property Belegfeld2 As String
      Get
          Return dieBelegfeld2
      End Get
      Set(ByVal value As String)
          dieBelegfeld2 = value
          NotifyPropertyChanged("Belegfeld2")
      End Set
  End Property
  ''' <summary>
  ''' Die FiBu der Zahlung
  ''' </summary>
  Public Property FIBU As Int64
      Get
          Return dieFIBU
      End Get
      Set(ByVal value As Int64)
          dieFIBU = value
          NotifyPropertyChanged("FIBU")
      End Set
  End Property
  ''' <summary>
  ''' Der Schlüssel dieser Zahlung
  ''' </summary>
  Public Property Schluessel As Int64
      Get
          Return dieSchluessel
      End Get
      Set(ByVal value As Int64)
          dieSchluessel = value
          NotifyPropertyChanged("Schluessel")
      End Set
  End Property
  ''' <summary>
  ''' Freitext
  ''' </summary>
  Public Property Text As String
      Get
          Return dieText
      End Get
      Set(ByVal value As String)
          dieText = value
          NotifyPropertyChanged("Text")
      End Set
  End Property
  ''' <summary>
  ''' Das Datum der Zahlung
  ''' </summary>
  Public Property Datum As Date
      Get
          Return dieDatum
      End Get
      Set(ByVal value As Date)
          dieDatum = value
          NotifyPropertyChanged("Datum")
      End Set
  End Property
  ''' <summary>
  ''' Die Mandantennummer
  ''' </summary>
  Public Property Mandantennummer As Int32
      Get
          Return dieMandantennummer
      End Get
      Set(ByVal value As Int32)
          dieMandantennummer = value
          NotifyPropertyChanged("Mandantennummer")
      End Set
  End Property
#End Region

#Region "Methoden"
  ''' <summary>
  ''' Gibt die Daten der Tabelle als ObservableCollection(of zahlungsstatistik) aus
  ''' </summary>
  Public Function Getzahlungsstatistik(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of zahlungsstatistik)
      Dim retobc As New ObjectModel.ObservableCollection(Of zahlungsstatistik)
      Dim temp As zahlungsstatistik
      altatecClient.Init(Nothing)
      Dim sSQL As String = String.Empty

      ' The list is upper-cased, the table prefix is stripped and the result is split on commas,
      ' so the Select Case below can match names however the caller wrote them. For example,
      ' "zahlungsstatistik.Betrag, Datum" becomes {"BETRAG", " DATUM"}.
      Dim felder As String() = Split(sFelder.ToUpper.Replace("ZAHLUNGSSTATISTIK.", ""), ",")
      If sFelder = "*" Then
          If WhereBediengung = String.Empty Then
              sSQL = "SELECT * FROM zahlungsstatistik;"
          Else
              sSQL = String.Format("SELECT * FROM zahlungsstatistik WHERE {0}; ", WhereBediengung)
          End If
      Else
          If WhereBediengung = String.Empty Then
              sSQL = String.Format("SELECT {0} FROM zahlungsstatistik;", sFelder)
          Else
              sSQL = String.Format("SELECT {0} FROM zahlungsstatistik WHERE {1}; ", sFelder, WhereBediengung)
          End If
      End If

      ' This is the statement actually sent. sFelder is inserted verbatim, so "*" gives SELECT *,
      ' and when no condition is given the WHERE clause is omitted.
      If WhereBediengung = String.Empty Then
          sSQL = String.Format("SELECT {0} FROM zahlungsstatistik;", sFelder)
      Else
          sSQL = String.Format("SELECT {0} FROM zahlungsstatistik WHERE {1}; ", sFelder, WhereBediengung)
      End If
      ' Using disposes the container and its reader when the loop ends or an exception leaves the
      ' block.
      Using container As Database.DisposableContainer = Global.altatec.Database.MySql.GetContainer(sSQL, Datenbank)

          ' If the query returns no rows, the method returns an empty collection rather than
          ' Nothing.
          If container.Reader.HasRows Then
              While container.Reader.Read
                  ' Each row starts from the parameterless constructor, so columns that are NULL
                  ' or not selected keep their defaults. For example, a NULL Betrag stays 0, a
                  ' NULL Betreff stays Nothing and a missing Nummer stays -1.
                  temp = New zahlungsstatistik

                  ' In the "*" case NULL is tested by ordinal 0 to 14, while values are read by
                  ' name. This only lines up if the table's columns are in the order Nummer
                  ' through Mandantennummer.
                  If sFelder = "*" Then
                      If Not container.Reader.IsDBNull(0) Then
                          ' Item returns Object. Assigning it to the Int64 property relies on
                          ' Visual Basic's implicit late conversion, which throws if the stored
                          ' value cannot be converted.
                          temp.Nummer = container.Reader.Item("Nummer")
                      End If
                      If Not container.Reader.IsDBNull(1) Then
                          temp.iAuftragsnummer = container.Reader.Item("iAuftragsnummer")
                      End If
                      If Not container.Reader.IsDBNull(2) Then
                          ' ToString keeps the text as it is, and the IsDBNull check before it
                          ' ensures that a NULL is never turned into text.
                          temp.Betreff = container.Reader.Item("Betreff").ToString
                      End If
                      If Not container.Reader.IsDBNull(3) Then
                          ' Date columns are read with GetDateTime instead of Item, so the reader
                          ' hands back a typed Date rather than an Object to be converted.
                          temp.Rechnungsdatum = container.Reader.GetDateTime("Rechnungsdatum")
                      End If
                      If Not container.Reader.IsDBNull(4) Then
                          temp.Betrag = container.Reader.Item("Betrag")
                      End If
                      If Not container.Reader.IsDBNull(5) Then
                          temp.TStamp = container.Reader.GetDateTime("TStamp")
                      End If
                      If Not container.Reader.IsDBNull(6) Then
                          temp.Gegenkonto = container.Reader.Item("Gegenkonto")
                      End If
                      If Not container.Reader.IsDBNull(7) Then
                          temp.Konto = container.Reader.Item("Konto")
                      End If
                      If Not container.Reader.IsDBNull(8) Then
                          temp.Belegfeld1 = container.Reader.Item("Belegfeld1").ToString
                      End If
                      If Not container.Reader.IsDBNull(9) Then
                          temp.Belegfeld2 = container.Reader.Item("Belegfeld2").ToString
                      End If
                      If Not container.Reader.IsDBNull(10) Then
                          temp.FIBU = container.Reader.Item("FIBU")
                      End If
                      If Not container.Reader.IsDBNull(11) Then
                          temp.Schluessel = container.Reader.Item("Schluessel")
                      End If
                      If Not container.Reader.IsDBNull(12) Then
                          temp.Text = container.Reader.Item("Text").ToString
                      End If
                      If Not container.Reader.IsDBNull(13) Then
                          temp.Datum = container.Reader.GetDateTime("Datum")
                      End If
                      If Not container.Reader.IsDBNull(14) Then
                          temp.Mandantennummer = container.Reader.Item("Mandantennummer")
                      End If
                  Else
                      ' In the named-field case each requested name is resolved with GetOrdinal.
                      ' Names outside this list are ignored, and a name listed twice is simply
                      ' assigned twice.
                      For Each sFelderValue As String In felder
                          ' Trimming is needed because splitting "A, B" leaves a leading space,
                          ' and " DATUM" would match no Case.
                          sFelderValue = sFelderValue.Trim

                          Select Case sFelderValue
                              Case "NUMMER"
                                  ' GetOrdinal throws if the reader has no column with this name.
                                  ' The requested names must therefore be present in the result,
                                  ' which holds when sFelder lists them as column names.
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                      temp.Nummer = container.Reader.Item("Nummer")
                                  End If
                              Case "IAUFTRAGSNUMMER"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iAuftragsnummer")) Then
                                      temp.iAuftragsnummer = container.Reader.Item("iAuftragsnummer")
                                  End If
                              Case "BETREFF"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Betreff")) Then
                                      temp.Betreff = container.Reader.Item("Betreff").ToString
                                  End If
                              Case "RECHNUNGSDATUM"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rechnungsdatum")) Then
                                      temp.Rechnungsdatum = container.Reader.GetDateTime("Rechnungsdatum")
                                  End If
                              Case "BETRAG"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Betrag")) Then
                                      temp.Betrag = container.Reader.Item("Betrag")
                                  End If
                              Case "TSTAMP"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                      temp.TStamp = container.Reader.GetDateTime("TStamp")
                                  End If
                              Case "GEGENKONTO"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Gegenkonto")) Then
                                      temp.Gegenkonto = container.Reader.Item("Gegenkonto")
                                  End If
                              Case "KONTO"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Konto")) Then
                                      temp.Konto = container.Reader.Item("Konto")
                                  End If
                              Case "BELEGFELD1"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Belegfeld1")) Then
                                      temp.Belegfeld1 = container.Reader.Item("Belegfeld1").ToString
                                  End If
                              Case "BELEGFELD2"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Belegfeld2")) Then
                                      temp.Belegfeld2 = container.Reader.Item("Belegfeld2").ToString
                                  End If
                              Case "FIBU"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FIBU")) Then
                                      temp.FIBU = container.Reader.Item("FIBU")
                                  End If
                              Case "SCHLUESSEL"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Schluessel")) Then
                                      temp.Schluessel = container.Reader.Item("Schluessel")
                                  End If
                              Case "TEXT"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Text")) Then
                                      temp.Text = container.Reader.Item("Text").ToString
                                  End If
                              Case "DATUM"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Datum")) Then
                                      temp.Datum = container.Reader.GetDateTime("Datum")
                                  End If
                              Case "MANDANTENNUMMER"
                                  If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Mandantennummer")) Then
                                      temp.Mandantennummer = container.Reader.Item("Mandantennummer")
                                  End If

                          End Select
                      Next
                  End If

                  ' Each row object remembers the Database it was read from through the inherited
                  ' Database property.
                  temp.Database = Datenbank
                  retobc.Add(temp)
              End While
          End If
      End Using
      Return retobc
  End Function
  ''' <summary>
  ''' Aktualisiert die Werte des Objektes in der MySql Datenbank - sollte AnlegenWennNeu true sein, so wird geprüft, ob der Eintrag schon existiert. 
  ''' Wenn dies der Fall ist, so wird der Eintrag aktualisiert, wenn nicht, so wird er eingefügt. Wenn AnlegenWennNeu false ist, wird nur der Update-Befehl ausgeführt
  ''' </summary>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
      ' The existence check uses Nummer as it is before a new number may be drawn, so an object
      ' still holding -1 normally counts as absent.
      Dim b As Boolean = Global.altatec.Database.MySql.existsRecord("zahlungsstatistik", "Nummer", Nummer, Datenbank)
      Dim sSQL As String = String.Empty
      ' INSERT runs only when the row is absent and AnlegenWennNeu is True; every other
      ' combination runs the UPDATE. For example, an absent row with AnlegenWennNeu False gives an
      ' UPDATE whose WHERE clause matches nothing.
      If b = False And AnlegenWennNeu = True Then
          If Nummer = -1 Then
              ' If no Database is passed, a new Database instance supplies the counter. Assigning
              ' through the property also raises a change notification for Nummer.
              Nummer = If(Datenbank, New Database.Database()).ZählerID("zahlungsstatistik")
          End If
          ' Strings are passed through MySqlHelper.EscapeString after Nothing is replaced by an
          ' empty string, so a Betreff of Nothing is stored as ''. Dates go through SqlDatum,
          ' Betrag through SqlZahl, and integer columns are concatenated as they are.
          sSQL = "INSERT INTO zahlungsstatistik(Nummer, iAuftragsnummer, Betreff, Rechnungsdatum, Betrag, TStamp, Gegenkonto, Konto, Belegfeld1, Belegfeld2, FIBU, Schluessel, Text, Datum, Mandantennummer) VALUES (" & Nummer & ", " & iAuftragsnummer & ", '" & MySqlHelper.EscapeString(If(Betreff, String.Empty)) & "', '" & SqlDatum(Rechnungsdatum) & "', " & SqlZahl(Betrag) & ", '" & SqlDatum(TStamp) & "', " & Gegenkonto & ", " & Konto & ", '" & MySqlHelper.EscapeString(If(Belegfeld1, String.Empty)) & "', '" & MySqlHelper.EscapeString(If(Belegfeld2, String.Empty)) & "', " & FIBU & ", " & Schluessel & ", '" & MySqlHelper.EscapeString(If(Text, String.Empty)) & "', '" & SqlDatum(Datum) & "', " & Mandantennummer & ");"
      Else
          ' The UPDATE sets every column except TStamp, so the timestamp written by the INSERT is
          ' kept. Nummer is both set and matched in the WHERE clause with the same value, so the
          ' key does not change.
          sSQL = "UPDATE zahlungsstatistik SET Nummer = " & Nummer & ", iAuftragsnummer = " & iAuftragsnummer & ", Betreff = '" & MySqlHelper.EscapeString(If(Betreff, String.Empty)) & "', Rechnungsdatum = '" & SqlDatum(Rechnungsdatum) & "', Betrag = " & SqlZahl(Betrag) & ", Gegenkonto = " & Gegenkonto & ", Konto = " & Konto & ", Belegfeld1 = '" & MySqlHelper.EscapeString(If(Belegfeld1, String.Empty)) & "', Belegfeld2 = '" & MySqlHelper.EscapeString(If(Belegfeld2, String.Empty)) & "', FIBU = " & FIBU & ", Schluessel = " & Schluessel & ", Text = '" & MySqlHelper.EscapeString(If(Text, String.Empty)) & "', Datum = '" & SqlDatum(Datum) & "', Mandantennummer = " & Mandantennummer & " WHERE Nummer = " & Nummer & ";"
      End If
      ' Convert.ToBoolean turns the numeric result into the return value: 0 gives False and any
      ' other number gives True. If that number is the count of affected rows, an UPDATE that
      ' matches no row returns False.
      Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
  End Function
  ''' <summary>
  ''' Löscht den Eintrag aus der Datenbank
  ''' </summary>
  Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
      ' The result is mapped the same way as in Update, so False means the statement reported 0.
      ' An object with Nummer -1 targets the row numbered -1.
      Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM zahlungsstatistik WHERE Nummer = " & Nummer, Datenbank))
  End Function
#End Region

End Class
