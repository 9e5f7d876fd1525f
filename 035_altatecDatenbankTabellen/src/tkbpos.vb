' Maps rows of the MySQL table tkbpos to bindable position objects and writes them back. Setters
' store each value and raise NotifyPropertyChanged, and Gettkbpos reads query rows into new
' objects. Update and Delete build SQL text keyed on Nummer, where -1 means the object has no key
' yet. Update checks whether the row exists first; when it is allowed to create one, it fetches a
' number from the "tkbpos" counter before inserting. Text goes through SqlText, the Double values
' through SqlZahl and the date through SqlDatum before being spliced into the statement.
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Public Class tkbpos
    Inherits altatec.MVVM.EntitieBase
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The parameters follow the same order as the columns read by the "*" branch of Gettkbpos.
    ''' They are assigned to the backing fields directly, so no change notifications are raised.
    ''' </summary>
    Public Sub New( ByVal nummer As Long,  ByVal web_id As Long, ByVal beginn As String, ByVal ende As String, ByVal stunden As String, ByVal bemerkung As String, ByVal gesamt As Double, ByVal kostenpflichtig As Integer, ByVal tstamp As DateTime, ByVal menge As Double, ByVal artikelnummer As String, ByVal einzelpreis As Double, ByVal datum As DateTime, ByVal mengeneinheit As String, ByVal iartno As Long      )
		_Nummer = nummer
		_WEB_ID = web_id
		_Beginn = beginn
		_Ende = ende
		_Stunden = stunden
		_Bemerkung = bemerkung
		_Gesamt = gesamt
		_Kostenpflichtig = kostenpflichtig
		_TStamp = tstamp
		_Menge = menge
		_Artikelnummer = artikelnummer
		_EinzelPreis = einzelpreis
		_datum = datum
		_Mengeneinheit = mengeneinheit
		_iArtNo = iartno
	End Sub


    ''' <summary>
    ''' -1 means no key has been assigned; Update then draws one from the counter, and Delete would
    ''' target Nummer -1.
    ''' </summary>
    Private _Nummer As Long = -1

    Public Property Nummer() As Long

        Get
            Return _Nummer
        End Get
        Set
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set

    End Property
    Private _WEB_ID As Long

    Public Property WEB_ID() As Long

        Get
            Return _WEB_ID
        End Get
        Set
            _WEB_ID = Value
            NotifyPropertyChanged("WEB_ID")
        End Set

    End Property
    ''' <summary>
    ''' Beginn, Ende and Stunden are plain strings: they are read with ToString and written as
    ''' quoted, escaped text, so no time parsing or checking happens here, and nothing in this class
    ''' derives Stunden from Beginn and Ende.
    ''' </summary>
    Private _Beginn As String

    Public Property Beginn() As String

        Get
            Return _Beginn
        End Get
        Set
            _Beginn = Value
            NotifyPropertyChanged("Beginn")
        End Set

    End Property
    Private _Ende As String

    Public Property Ende() As String

        Get
            Return _Ende
        End Get
        Set
            _Ende = Value
            NotifyPropertyChanged("Ende")
        End Set

    End Property
    Private _Stunden As String

    Public Property Stunden() As String

        Get
            Return _Stunden
        End Get
        Set
            _Stunden = Value
            NotifyPropertyChanged("Stunden")
        End Set

    End Property
    Private _Bemerkung As String

    Public Property Bemerkung() As String

        Get
            Return _Bemerkung
        End Get
        Set
            _Bemerkung = Value
            NotifyPropertyChanged("Bemerkung")
        End Set

    End Property
    ''' <summary>
    ''' Stored exactly as given; nothing in this class computes it from Menge and EinzelPreis.
    ''' Update writes it through SqlZahl.
    ''' </summary>
    Private _Gesamt As Double

    Public Property Gesamt() As Double

        Get
            Return _Gesamt
        End Get
        Set
            _Gesamt = Value
            NotifyPropertyChanged("Gesamt")
        End Set

    End Property
    ''' <summary>
    ''' An Integer that Update writes unquoted in its plain VB string form.
    ''' </summary>
    Private _Kostenpflichtig As Integer

    Public Property Kostenpflichtig() As Integer

        Get
            Return _Kostenpflichtig
        End Get
        Set
            _Kostenpflichtig = Value
            NotifyPropertyChanged("Kostenpflichtig")
        End Set

    End Property
    ''' <summary>
    ''' Read from the table, but left out of both the INSERT and the UPDATE in Update.
    ''' </summary>
    Private _TStamp As DateTime

    Public Property TStamp() As DateTime

        Get
            Return _TStamp
        End Get
        Set
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set

    End Property
    Private _Menge As Double

    Public Property Menge() As Double

        Get
            Return _Menge
        End Get
        Set
            _Menge = Value
            NotifyPropertyChanged("Menge")
        End Set

    End Property
    Private _Artikelnummer As String

    Public Property Artikelnummer() As String

        Get
            Return _Artikelnummer
        End Get
        Set
            _Artikelnummer = Value
            NotifyPropertyChanged("Artikelnummer")
        End Set

    End Property
    Private _EinzelPreis As Double

    Public Property EinzelPreis() As Double

        Get
            Return _EinzelPreis
        End Get
        Set
            _EinzelPreis = Value
            NotifyPropertyChanged("EinzelPreis")
        End Set

    End Property
    ''' <summary>
    ''' When the column is null on read, this keeps DateTime's default value, and Update still
    ''' writes that default through SqlDatum as a quoted value.
    ''' </summary>
    Private _datum As DateTime

    Public Property datum() As DateTime

        Get
            Return _datum
        End Get
        Set
            _datum = Value
            NotifyPropertyChanged("datum")
        End Set

    End Property
    Private _Mengeneinheit As String

    Public Property Mengeneinheit() As String

        Get
            Return _Mengeneinheit
        End Get
        Set
            _Mengeneinheit = Value
            NotifyPropertyChanged("Mengeneinheit")
        End Set

    End Property
    ''' <summary>
    ''' A Long that is written unquoted, unlike the text column Artikelnummer.
    ''' </summary>
    Private _iArtNo As Long

    Public Property iArtNo() As Long

        Get
            Return _iArtNo
        End Get
        Set
            _iArtNo = Value
            NotifyPropertyChanged("iArtNo")
        End Set

    End Property

    ''' <summary>
    ''' Returns a new collection with one new tkbpos per row; the instance it is called on is not
    ''' filled. WhereBediengung is inserted verbatim as the SQL condition, and an empty or Nothing
    ''' value gives no WHERE clause. No rows gives an empty collection. A Nothing sFelder throws at
    ''' ToUpper.
    ''' </summary>
    Public Function Gettkbpos(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tkbpos)

        Dim Liste As New ObservableCollection(Of tkbpos)

        Init(Nothing)

        Dim SQLString As String = String.Empty

        Dim Felder() As String
        ' Example: "tkbpos.Nummer, Menge" becomes the entries "NUMMER" and " MENGE", which are
        ' trimmed and matched below. The query itself is built from the original sFelder.
        Felder = Split(sFelder.ToUpper().Replace("TKBPOS.", ""), ",")

        ' Only the exact "*" takes the positional path; any other text, even "tkbpos.*", is
        ' matched entry by entry.
        If (sFelder = "*") Then
            If (WhereBediengung = String.Empty) Then
                SQLString = "SELECT * FROM tkbpos;"
            Else
                SQLString = String.Format("SELECT * FROM tkbpos WHERE {0}; ", WhereBediengung)
            End If
        Else
                If (WhereBediengung = String.Empty) Then
                SQLString = String.Format("SELECT {0} FROM tkbpos;", sFelder)
            Else
                SQLString = String.Format("SELECT {0} FROM tkbpos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

            If (WhereBediengung = String.Empty) Then
                SQLString = String.Format("SELECT {0} FROM tkbpos;", sFelder)
            Else
                SQLString = String.Format("SELECT {0} FROM tkbpos WHERE {1}; ", sFelder, WhereBediengung)
            End If


        ' The Using block releases the container and its reader even when a conversion below
        ' throws.
        Using rdr As DisposableContainer = altatec.Database.MySql.GetContainer(SQLString, Datenbank)

            If rdr.Reader.HasRows Then

                While rdr.Reader.Read

                    Dim NeuerEintrag As New tkbpos


                    ' Depends on all 15 columns being in the order Nummer, WEB_ID, Beginn, Ende,
                    ' Stunden, Bemerkung, Gesamt, Kostenpflichtig, TStamp, Menge, Artikelnummer,
                    ' EinzelPreis, datum, Mengeneinheit, iArtNo. The null test uses the position
                    ' while the value is read by name, so both must refer to the same column.
                    If (sFelder = "*") Then
                        If rdr.Reader.IsDBNull(0) = False Then
                                NeuerEintrag.Nummer = rdr.Reader("Nummer")
                            End If

                        If rdr.Reader.IsDBNull(1) = False Then
                                NeuerEintrag.WEB_ID = rdr.Reader("WEB_ID")
                            End If

                        If rdr.Reader.IsDBNull(2) = False Then
                                NeuerEintrag.Beginn = rdr.Reader("Beginn").ToString()
                            End If

                        If rdr.Reader.IsDBNull(3) = False Then
                                NeuerEintrag.Ende = rdr.Reader("Ende").ToString()
                            End If

                        If rdr.Reader.IsDBNull(4) = False Then
                                NeuerEintrag.Stunden = rdr.Reader("Stunden").ToString()
                            End If

                        If rdr.Reader.IsDBNull(5) = False Then
                                NeuerEintrag.Bemerkung = rdr.Reader("Bemerkung").ToString()
                            End If

                        If rdr.Reader.IsDBNull(6) = False Then
                                ' The Object value is converted implicitly to the property type,
                                ' so the column must hold something VB can convert to Double, and
                                ' Kostenpflichtig something it can convert to Integer.
                                NeuerEintrag.Gesamt = rdr.Reader("Gesamt")
                            End If

                        If rdr.Reader.IsDBNull(7) = False Then
                                NeuerEintrag.Kostenpflichtig = rdr.Reader("Kostenpflichtig")
                            End If

                        If rdr.Reader.IsDBNull(8) = False Then
                                ' Reads by column name; skipping a null column keeps the DateTime
                                ' default rather than failing on conversion.
                                NeuerEintrag.TStamp = rdr.Reader.GetDateTime("TStamp")
                            End If

                        If rdr.Reader.IsDBNull(9) = False Then
                                NeuerEintrag.Menge = rdr.Reader("Menge")
                            End If

                        If rdr.Reader.IsDBNull(10) = False Then
                                NeuerEintrag.Artikelnummer = rdr.Reader("Artikelnummer").ToString()
                            End If

                        If rdr.Reader.IsDBNull(11) = False Then
                                NeuerEintrag.EinzelPreis = rdr.Reader("EinzelPreis")
                            End If

                        If rdr.Reader.IsDBNull(12) = False Then
                                NeuerEintrag.datum = rdr.Reader.GetDateTime("datum")
                            End If

                        If rdr.Reader.IsDBNull(13) = False Then
                                NeuerEintrag.Mengeneinheit = rdr.Reader("Mengeneinheit").ToString()
                            End If

                        If rdr.Reader.IsDBNull(14) = False Then
                                NeuerEintrag.iArtNo = rdr.Reader("iArtNo")
                            End If

                    Else
                        ' Each trimmed entry fills only its matching property. Unknown or aliased
                        ' entries are skipped, and properties not listed keep their defaults, e.g.
                        ' Nummer stays -1.
                        For Each Feldname In Felder
                            Select Case Feldname.Trim()
                                Case "NUMMER"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Nummer")) = False Then
                                        NeuerEintrag.Nummer = rdr.Reader("Nummer")
                                    End If
                                    Continue For
                                Case "WEB_ID"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("WEB_ID")) = False Then
                                        NeuerEintrag.WEB_ID = rdr.Reader("WEB_ID")
                                    End If
                                    Continue For
                                Case "BEGINN"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Beginn")) = False Then
                                        NeuerEintrag.Beginn = rdr.Reader("Beginn").ToString()
                                    End If
                                    Continue For
                                Case "ENDE"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Ende")) = False Then
                                        NeuerEintrag.Ende = rdr.Reader("Ende").ToString()
                                    End If
                                    Continue For
                                Case "STUNDEN"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Stunden")) = False Then
                                        NeuerEintrag.Stunden = rdr.Reader("Stunden").ToString()
                                    End If
                                    Continue For
                                Case "BEMERKUNG"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Bemerkung")) = False Then
                                        NeuerEintrag.Bemerkung = rdr.Reader("Bemerkung").ToString()
                                    End If
                                    Continue For
                                Case "GESAMT"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Gesamt")) = False Then
                                        NeuerEintrag.Gesamt = rdr.Reader("Gesamt")
                                    End If
                                    Continue For
                                Case "KOSTENPFLICHTIG"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Kostenpflichtig")) = False Then
                                        NeuerEintrag.Kostenpflichtig = rdr.Reader("Kostenpflichtig")
                                    End If
                                    Continue For
                                Case "TSTAMP"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("TStamp")) = False Then
                                        NeuerEintrag.TStamp = rdr.Reader.GetDateTime("TStamp")
                                    End If
                                    Continue For
                                Case "MENGE"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Menge")) = False Then
                                        NeuerEintrag.Menge = rdr.Reader("Menge")
                                    End If
                                    Continue For
                                Case "ARTIKELNUMMER"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Artikelnummer")) = False Then
                                        NeuerEintrag.Artikelnummer = rdr.Reader("Artikelnummer").ToString()
                                    End If
                                    Continue For
                                Case "EINZELPREIS"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("EinzelPreis")) = False Then
                                        NeuerEintrag.EinzelPreis = rdr.Reader("EinzelPreis")
                                    End If
                                    Continue For
                                Case "DATUM"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("datum")) = False Then
                                        NeuerEintrag.datum = rdr.Reader.GetDateTime("datum")
                                    End If
                                    Continue For
                                Case "MENGENEINHEIT"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("Mengeneinheit")) = False Then
                                        NeuerEintrag.Mengeneinheit = rdr.Reader("Mengeneinheit").ToString()
                                    End If
                                    Continue For
                                Case "IARTNO"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("iArtNo")) = False Then
                                        NeuerEintrag.iArtNo = rdr.Reader("iArtNo")
                                    End If
                            End Select
                        Next
                    End If
                    ' The source connection is recorded on each entry through the inherited
                    ' Database property before it is added.
                    NeuerEintrag.Database = Datenbank
                    Liste.Add(NeuerEintrag)
                End While
            End If
        End Using
        Return Liste
    End Function

        ''' <summary>
        ''' An INSERT happens only when no row with this Nummer exists and AnlegenWennNeu is True.
        ''' Otherwise an UPDATE keyed on Nummer runs, and it changes nothing for a missing row. The
        ''' And evaluates both sides, which is harmless here because neither side has side effects.
        ''' </summary>
        Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
            Dim bExists = altatec.Database.MySql.existsRecord("tkbpos", "Nummer", Nummer, Datenbank)
            Dim strSQL As String = String.Empty
            If bExists = False And AnlegenWennNeu Then
                If Nummer = -1 Then

                    ' Passes "tkbpos" as the counter name. A Nothing Datenbank is replaced by a
                    ' newly created Database object for this call only.
                    Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("tkbpos")
                End If
                ' Lists fourteen columns, leaving out TStamp. Text values are quoted after
                ' SqlText, Double values pass through SqlZahl unquoted, datum passes through
                ' SqlDatum inside quotes, and Long and Integer values appear in their plain string
                ' form.
                strSQL = "INSERT INTO tkbpos(Nummer, WEB_ID, Beginn, Ende, Stunden, Bemerkung, Gesamt, Kostenpflichtig, Menge, Artikelnummer, EinzelPreis, datum, Mengeneinheit, iArtNo) VALUES (" & Nummer & ", " & WEB_ID & ", '" & SqlText(Beginn) & "', '" & SqlText(Ende) & "', '" & SqlText(Stunden) & "', '" & SqlText(Bemerkung) & "', " & SqlZahl(Gesamt) & ", " & Kostenpflichtig & ", " & SqlZahl(Menge) & ", '" & SqlText(Artikelnummer) & "', " & SqlZahl(EinzelPreis) & ", '" & SqlDatum(datum) & "', '" & SqlText(Mengeneinheit) & "', " & iArtNo & ");"
            Else
                ' Writes every column except TStamp, using the same formatting as the INSERT.
                ' Setting Nummer to its own value keeps it unchanged.
                strSQL = "UPDATE tkbpos SET Nummer = " & Nummer & ", WEB_ID = " & WEB_ID & ", Beginn = '" & SqlText(Beginn) & "', Ende = '" & SqlText(Ende) & "', Stunden = '" & SqlText(Stunden) & "', Bemerkung = '" & SqlText(Bemerkung) & "', Gesamt = " & SqlZahl(Gesamt) & ", Kostenpflichtig = " & Kostenpflichtig & ", Menge = " & SqlZahl(Menge) & ", Artikelnummer = '" & SqlText(Artikelnummer) & "', EinzelPreis = " & SqlZahl(EinzelPreis) & ", datum = '" & SqlDatum(datum) & "', Mengeneinheit = '" & SqlText(Mengeneinheit) & "', iArtNo = " & iArtNo & " WHERE Nummer = " & Nummer & ";"
            End If

            ' A numeric 0 converts to False and any other number to True, so a statement that
            ' matched no row reports False.
            Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
        End Function

        ''' <summary>
        ''' Nothing becomes an empty string, so null text properties are stored as ''. Other values
        ''' are escaped by MySqlHelper.EscapeString so that quotes stay inside the literal.
        ''' </summary>
        Private Shared Function SqlText(Wert As String) As String
            If Wert Is Nothing Then Return String.Empty
            Return MySqlHelper.EscapeString(Wert)
        End Function

        ''' <summary>
        ''' Targets the row with the current Nummer and returns True only when ExecuteNonQuery
        ''' yields a non-zero number.
        ''' </summary>
        Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
            Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tkbpos WHERE Nummer = " & Nummer, Datenbank))
        End Function

    End Class
