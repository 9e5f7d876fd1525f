' Maps rows of the MySQL table tagesabschluss onto an observable entity and reads, writes and
' deletes those rows. Gettagesabschluss builds a SELECT from a caller-given column list and
' filter. It copies each result row into a new instance through the property setters and records
' on each instance the database it was read from. Update and Delete act on the current instance
' and find its row only by Nummer. A Nummer of -1 tells Update to draw a fresh number before
' inserting. Text is passed through SqlText, dates through SqlDatum and doubles through SqlZahl
' before being concatenated into the statements.
Imports System.Collections.ObjectModel

''' <summary>
''' Each property setter stores the value and then calls NotifyPropertyChanged with the property's
''' own name. The notification therefore fires on every assignment, including those
''' Gettagesabschluss makes while filling a row and the one Update makes when it assigns a new
''' Nummer.
''' </summary>
Public Class tagesabschluss
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and the instance counts as unnumbered
    ''' for Update. Gettagesabschluss uses this constructor for each row it reads.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, bypassing the setters, so no change notification fires.
    ''' The parameter emisnummer ends up in ALTATECNummer. Passing -1 as nummer keeps the instance
    ''' unnumbered for Update.
    ''' </summary>
    Sub New(nummer As Long, iauftragsnummer As Long, auftragsnummer As Long, mandant As String, rechnngsnummer As String, rechnungsdatum As Date, bezahlt_am As Date, emisnummer As Long, fb As String, zahlart As String, betragbrutto As Double, bemerkungen As String, übertragenjn As Integer, tstamp As Date, gedruckjn As Integer, computer As String, anwender As String, mwst As Double, inkasseuebergebenjn As Integer)
        _Nummer = nummer
        _iAuftragsnummer = iauftragsnummer
        _Auftragsnummer = auftragsnummer
        _Mandant = mandant
        _Rechnngsnummer = rechnngsnummer
        _RechnungsDatum = rechnungsdatum
        _Bezahlt_Am = bezahlt_am
        _ALTATECNummer = emisnummer
        _FB = fb
        _Zahlart = zahlart
        _BetragBrutto = betragbrutto
        _Bemerkungen = bemerkungen
        _ÜbertragenJN = übertragenjn
        _TStamp = tstamp
        _GedruckJN = gedruckjn
        _Computer = computer
        _Anwender = anwender
        _MwSt = mwst
        _InKasseUebergebenJN = inkasseuebergebenjn
    End Sub

    ''' <summary>
    ''' -1 marks a record without a number. Update replaces it through ZählerID before an INSERT,
    ''' and a row read with a NULL Nummer keeps it.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Public Property Nummer As Int64

        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set

    End Property
    Private _iAuftragsnummer As Int64
    Public Property iAuftragsnummer As Int64

        Get
            Return _iAuftragsnummer
        End Get
        Set(value As Int64)
            _iAuftragsnummer = value
            NotifyPropertyChanged("iAuftragsnummer")
        End Set

    End Property
    Private _Auftragsnummer As Int64
    Public Property Auftragsnummer As Int64

        Get
            Return _Auftragsnummer
        End Get
        Set(value As Int64)
            _Auftragsnummer = value
            NotifyPropertyChanged("Auftragsnummer")
        End Set

    End Property
    Private _Mandant As String
    Public Property Mandant As String

        Get
            Return _Mandant
        End Get
        Set(value As String)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set

    End Property
    Private _Rechnngsnummer As String
    Public Property Rechnngsnummer As String

        Get
            Return _Rechnngsnummer
        End Get
        Set(value As String)
            _Rechnngsnummer = value
            NotifyPropertyChanged("Rechnngsnummer")
        End Set

    End Property
    ''' <summary>
    ''' Like the other DateTime fields, this stays at DateTime.MinValue when the column was NULL or
    ''' not selected, and Update then writes that value through SqlDatum.
    ''' </summary>
    Private _RechnungsDatum As DateTime
    Public Property RechnungsDatum As DateTime

        Get
            Return _RechnungsDatum
        End Get
        Set(value As DateTime)
            _RechnungsDatum = value
            NotifyPropertyChanged("RechnungsDatum")
        End Set

    End Property
    Private _Bezahlt_Am As DateTime
    Public Property Bezahlt_Am As DateTime

        Get
            Return _Bezahlt_Am
        End Get
        Set(value As DateTime)
            _Bezahlt_Am = value
            NotifyPropertyChanged("Bezahlt_Am")
        End Set

    End Property
    Private _ALTATECNummer As Int64
    Public Property ALTATECNummer As Int64

        Get
            Return _ALTATECNummer
        End Get
        Set(value As Int64)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set

    End Property
    Private _FB As String
    Public Property FB As String

        Get
            Return _FB
        End Get
        Set(value As String)
            _FB = value
            NotifyPropertyChanged("FB")
        End Set

    End Property
    Private _Zahlart As String
    Public Property Zahlart As String

        Get
            Return _Zahlart
        End Get
        Set(value As String)
            _Zahlart = value
            NotifyPropertyChanged("Zahlart")
        End Set

    End Property
    Private _BetragBrutto As Double
    Public Property BetragBrutto As Double

        Get
            Return _BetragBrutto
        End Get
        Set(value As Double)
            _BetragBrutto = value
            NotifyPropertyChanged("BetragBrutto")
        End Set

    End Property
    Private _Bemerkungen As String
    Public Property Bemerkungen As String

        Get
            Return _Bemerkungen
        End Get
        Set(value As String)
            _Bemerkungen = value
            NotifyPropertyChanged("Bemerkungen")
        End Set

    End Property
    ''' <summary>
    ''' Kept as a plain Integer and concatenated unquoted into the INSERT and UPDATE text, as are
    ''' GedruckJN and InKasseUebergebenJN.
    ''' </summary>
    Private _ÜbertragenJN As Integer
    Public Property ÜbertragenJN As Integer

        Get
            Return _ÜbertragenJN
        End Get
        Set(value As Integer)
            _ÜbertragenJN = value
            NotifyPropertyChanged("ÜbertragenJN")
        End Set

    End Property
    ''' <summary>
    ''' Only ever filled from the database: neither statement built by Update writes this column, so
    ''' assigning it here is not persisted.
    ''' </summary>
    Private _TStamp As DateTime
    Public Property TStamp As DateTime

        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set

    End Property
    Private _GedruckJN As Integer
    Public Property GedruckJN As Integer

        Get
            Return _GedruckJN
        End Get
        Set(value As Integer)
            _GedruckJN = value
            NotifyPropertyChanged("GedruckJN")
        End Set

    End Property
    Private _Computer As String
    Public Property Computer As String

        Get
            Return _Computer
        End Get
        Set(value As String)
            _Computer = value
            NotifyPropertyChanged("Computer")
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
    Private _MwSt As Double
    Public Property MwSt As Double

        Get
            Return _MwSt
        End Get
        Set(value As Double)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set

    End Property
    Private _InKasseUebergebenJN As Integer
    Public Property InKasseUebergebenJN As Integer

        Get
            Return _InKasseUebergebenJN
        End Get
        Set(value As Integer)
            _InKasseUebergebenJN = value
            NotifyPropertyChanged("InKasseUebergebenJN")
        End Set

    End Property

    ''' <summary>
    ''' Returns one new instance per result row and reads no state of the instance it is called on.
    ''' A query with no rows yields an empty collection, not Nothing. sFelder must not be Nothing,
    ''' because ToUpper is called on it first.
    ''' </summary>
    Public Function Gettagesabschluss(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tagesabschluss)
        Dim L as ObservableCollection(Of tagesabschluss) = new ObservableCollection(Of tagesabschluss)
        ' Runs on every call, before any SQL is built.
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' The list is normalised only for matching; the SQL still uses sFelder unchanged. For
        ' example, "tagesabschluss.Nummer, Mandant" becomes {"NUMMER", " MANDANT"}, and the Select
        ' Case below trims each entry.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("TAGESABSCHLUSS.", ""), ",")

        ' In VB, comparing a Nothing string with String.Empty via = is True, so both Nothing and
        ' "" give a query without WHERE. Any other value is inserted into the statement verbatim.
        if WhereBediengung = string.empty then
            sql = string.format("SELECT {0} " &
            "FROM tagesabschluss;", sFelder)
        Else
            sql = string.format("SELECT {0} " &
            "FROM tagesabschluss " &
            "WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container once reading ends, also when a conversion below
        ' throws.
        Using dc As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If dc.Reader.HasRows Then
                Do While dc.Reader.Read
                    Dim _tagesabschluss As New tagesabschluss
                    ' Only the exact string "*" takes this branch. For " * " or
                    ' "tagesabschluss.*", the list reduces to an entry that matches no Case, so
                    ' each row becomes an instance with all default values.
                    If sFelder = "*" Then
                        ' NULL checks here use the fixed ordinals 0 to 18 while values are read by
                        ' name. The table's column order must therefore follow the order of these
                        ' lines, with TStamp at position 13. A NULL column leaves the property at
                        ' its default: Nothing, 0 or DateTime.MinValue, and -1 for Nummer.
                        If Not dc.Reader.IsDBNull(0) Then _tagesabschluss.Nummer = CLng(dc.Reader("Nummer"))
                        If Not dc.Reader.IsDBNull(1) Then _tagesabschluss.iAuftragsnummer = CLng(dc.Reader("iAuftragsnummer"))
                        If Not dc.Reader.IsDBNull(2) Then _tagesabschluss.Auftragsnummer = CLng(dc.Reader("Auftragsnummer"))
                        If Not dc.Reader.IsDBNull(3) Then _tagesabschluss.Mandant = dc.Reader("Mandant").ToString
                        If Not dc.Reader.IsDBNull(4) Then _tagesabschluss.Rechnngsnummer = dc.Reader("Rechnngsnummer").ToString
                        If Not dc.Reader.IsDBNull(5) Then _tagesabschluss.RechnungsDatum = dc.Reader.GetDateTime("RechnungsDatum")
                        If Not dc.Reader.IsDBNull(6) Then _tagesabschluss.Bezahlt_Am = dc.Reader.GetDateTime("Bezahlt_Am")
                        If Not dc.Reader.IsDBNull(7) Then _tagesabschluss.ALTATECNummer = CLng(dc.Reader("ALTATECNummer"))
                        If Not dc.Reader.IsDBNull(8) Then _tagesabschluss.FB = dc.Reader("FB").ToString
                        If Not dc.Reader.IsDBNull(9) Then _tagesabschluss.Zahlart = dc.Reader("Zahlart").ToString
                        If Not dc.Reader.IsDBNull(10) Then _tagesabschluss.BetragBrutto = CDbl(dc.Reader("BetragBrutto"))
                        If Not dc.Reader.IsDBNull(11) Then _tagesabschluss.Bemerkungen = dc.Reader("Bemerkungen").ToString
                        If Not dc.Reader.IsDBNull(12) Then _tagesabschluss.ÜbertragenJN = CInt(dc.Reader("ÜbertragenJN"))
                        If Not dc.Reader.IsDBNull(13) Then _tagesabschluss.TStamp = dc.Reader.GetDateTime("TStamp")
                        If Not dc.Reader.IsDBNull(14) Then _tagesabschluss.GedruckJN = CInt(dc.Reader("GedruckJN"))
                        If Not dc.Reader.IsDBNull(15) Then _tagesabschluss.Computer = dc.Reader("Computer").ToString
                        If Not dc.Reader.IsDBNull(16) Then _tagesabschluss.Anwender = dc.Reader("Anwender").ToString
                        If Not dc.Reader.IsDBNull(17) Then _tagesabschluss.MwSt = CDbl(dc.Reader("MwSt"))
                        If Not dc.Reader.IsDBNull(18) Then _tagesabschluss.InKasseUebergebenJN = CInt(dc.Reader("InKasseUebergebenJN"))
                    Else
                        ' Properties are assigned in the order the columns are listed. Entries
                        ' that match no Case, such as expressions or aliases, are skipped without
                        ' error.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' In this branch the NULL check looks up the ordinal by column
                                    ' name, so column order does not matter here. However, each
                                    ' listed name must exist in the result set, or GetOrdinal
                                    ' fails.
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then _tagesabschluss.Nummer = CLng(dc.Reader("Nummer"))
                                Case "IAUFTRAGSNUMMER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("iAuftragsnummer")) Then _tagesabschluss.iAuftragsnummer = CLng(dc.Reader("iAuftragsnummer"))
                                Case "AUFTRAGSNUMMER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Auftragsnummer")) Then _tagesabschluss.Auftragsnummer = CLng(dc.Reader("Auftragsnummer"))
                                Case "MANDANT"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Mandant")) Then _tagesabschluss.Mandant = dc.Reader("Mandant").ToString
                                Case "RECHNNGSNUMMER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Rechnngsnummer")) Then _tagesabschluss.Rechnngsnummer = dc.Reader("Rechnngsnummer").ToString
                                Case "RECHNUNGSDATUM"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("RechnungsDatum")) Then _tagesabschluss.RechnungsDatum = dc.Reader.GetDateTime("RechnungsDatum")
                                Case "BEZAHLT_AM"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Bezahlt_Am")) Then _tagesabschluss.Bezahlt_Am = dc.Reader.GetDateTime("Bezahlt_Am")
                                ' Either name selects this branch, which always reads the column
                                ' named ALTATECNummer from the result.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ALTATECNummer")) Then _tagesabschluss.ALTATECNummer = CLng(dc.Reader("ALTATECNummer"))
                                Case "FB"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("FB")) Then _tagesabschluss.FB = dc.Reader("FB").ToString
                                Case "ZAHLART"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Zahlart")) Then _tagesabschluss.Zahlart = dc.Reader("Zahlart").ToString
                                Case "BETRAGBRUTTO"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("BetragBrutto")) Then _tagesabschluss.BetragBrutto = CDbl(dc.Reader("BetragBrutto"))
                                Case "BEMERKUNGEN"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Bemerkungen")) Then _tagesabschluss.Bemerkungen = dc.Reader("Bemerkungen").ToString
                                Case "ÜBERTRAGENJN"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ÜbertragenJN")) Then _tagesabschluss.ÜbertragenJN = CInt(dc.Reader("ÜbertragenJN"))
                                Case "TSTAMP"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then _tagesabschluss.TStamp = dc.Reader.GetDateTime("TStamp")
                                Case "GEDRUCKJN"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("GedruckJN")) Then _tagesabschluss.GedruckJN = CInt(dc.Reader("GedruckJN"))
                                Case "COMPUTER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Computer")) Then _tagesabschluss.Computer = dc.Reader("Computer").ToString
                                Case "ANWENDER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Anwender")) Then _tagesabschluss.Anwender = dc.Reader("Anwender").ToString
                                Case "MWST"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("MwSt")) Then _tagesabschluss.MwSt = CDbl(dc.Reader("MwSt"))
                                Case "INKASSEUEBERGEBENJN"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("InKasseUebergebenJN")) Then _tagesabschluss.InKasseUebergebenJN = CInt(dc.Reader("InKasseUebergebenJN"))
                            End Select

                        Next
                    End If
                    ' Each instance remembers the database it came from. Update and Delete still
                    ' use only the Datenbank argument passed to them.
                    _tagesabschluss.Database = Datenbank
                    ' Rows are added in the order the reader returns them, so any ORDER BY inside
                    ' WhereBediengung carries through to the collection.
                    L.Add(_tagesabschluss)
                Loop
            End If
        End Using
        Return L
    End Function

    ''' <summary>
    ''' Escapes the text with MySqlHelper.EscapeString so it can be placed between single quotes.
    ''' Nothing becomes an empty string, so a property left at Nothing is stored as '' rather than
    ''' NULL.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Writes the instance and returns True when the ExecuteNonQuery result is nonzero. An INSERT
    ''' is built only when no row with this Nummer exists and AnlegenWennNeu is True. In every other
    ''' case an UPDATE keyed on Nummer is built, and with no matching row that statement changes
    ''' nothing.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence check uses the current Nummer, before any new number is assigned. With -1,
        ' it looks for a row numbered -1.
        Dim rowexists As Boolean = altatec.Database.MySql.existsRecord("tagesabschluss", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If Not rowexists And AnlegenWennNeu Then
            ' Only the value -1 is replaced. The number comes from ZählerID on Datenbank, or on a
            ' newly constructed Database when Datenbank is Nothing. Any other Nummer is inserted
            ' as it stands.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("")
            ' Long and Integer fields are concatenated unquoted, text goes through SqlText inside
            ' quotes, and dates and doubles go through SqlDatum and SqlZahl. TStamp is absent from
            ' the column list.
            sql = ("INSERT INTO tagesabschluss(" &
                   "Nummer, iAuftragsnummer, Auftragsnummer, Mandant, Rechnngsnummer, RechnungsDatum, Bezahlt_Am, ALTATECNummer, FB, Zahlart, BetragBrutto, Bemerkungen, ÜbertragenJN, GedruckJN, Computer, Anwender, MwSt, InKasseUebergebenJN" &
                   ") VALUES (" & Nummer & ", " & iAuftragsnummer & ", " & Auftragsnummer & ", '" & SqlText(Mandant) & "', '" & SqlText(Rechnngsnummer) & "', '" & SqlDatum(RechnungsDatum) & "', '" & SqlDatum(Bezahlt_Am) & "', " & ALTATECNummer & ", '" & SqlText(FB) & "', '" & SqlText(Zahlart) & "', " & SqlZahl(BetragBrutto) & ", '" & SqlText(Bemerkungen) & "', " & ÜbertragenJN & ", " & GedruckJN & ", '" & SqlText(Computer) & "', '" & SqlText(Anwender) & "', " & SqlZahl(MwSt) & ", " & InKasseUebergebenJN &
                   ");")
        Else
            ' Nummer is both set and matched in WHERE with the same value, so the key cannot
            ' change through this statement. Every other listed column is overwritten with the
            ' instance's current values, including defaults for fields never loaded by a narrowed
            ' Gettagesabschluss call.
            sql = ("UPDATE tagesabschluss " &
                   "SET Nummer = " & Nummer & "" &
                   ", iAuftragsnummer = " & iAuftragsnummer & "" &
                   ", Auftragsnummer = " & Auftragsnummer & "" &
                   ", Mandant = '" & SqlText(Mandant) & "'" &
                   ", Rechnngsnummer = '" & SqlText(Rechnngsnummer) & "'" &
                   ", RechnungsDatum = '" & SqlDatum(RechnungsDatum) & "'" &
                   ", Bezahlt_Am = '" & SqlDatum(Bezahlt_Am) & "'" &
                   ", ALTATECNummer = " & ALTATECNummer & "" &
                   ", FB = '" & SqlText(FB) & "'" &
                   ", Zahlart = '" & SqlText(Zahlart) & "'" &
                   ", BetragBrutto = " & SqlZahl(BetragBrutto) & "" &
                   ", Bemerkungen = '" & SqlText(Bemerkungen) & "'" &
                   ", ÜbertragenJN = " & ÜbertragenJN & "" &
                   ", GedruckJN = " & GedruckJN & "" &
                   ", Computer = '" & SqlText(Computer) & "'" &
                   ", Anwender = '" & SqlText(Anwender) & "'" &
                   ", MwSt = " & SqlZahl(MwSt) & "" &
                   ", InKasseUebergebenJN = " & InKasseUebergebenJN & "" &
                   " WHERE Nummer = " & Nummer & ";")
        End If
        ' Convert.ToBoolean turns a nonzero numeric result into True and zero into False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this instance's Nummer and ignores every other field.
    ''' The instance itself keeps all its values afterwards, Nummer included, so a later Update with
    ''' AnlegenWennNeu would insert it again under the same number.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

        Dim sql As String = "DELETE FROM tagesabschluss " &
            "WHERE Nummer = " & Nummer
        ' Returns True in the same way as Update, so zero affected rows gives False when the
        ' result is a row count.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

End Class
