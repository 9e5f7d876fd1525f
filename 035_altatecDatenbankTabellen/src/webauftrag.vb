Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

''' <summary>
''' Holds one row of the MySQL table webauftrag and reads, writes and deletes such rows. Each
''' property setter stores its value and raises a change notification through the inherited
''' NotifyPropertyChanged. Getwebauftrag builds a SELECT from a caller-supplied column list and
''' condition, then fills one new instance per returned row through those setters and attaches the
''' database it read from. Update and Delete locate the row by Nummer, so Nummer must be set (by
''' reading, by the full constructor or by Update itself) before rows can be matched. Update writes
''' every column except TStamp, so TStamp is only ever read here.
''' </summary>
Public Class webauftrag
    Inherits altatec.MVVM.EntitieBase
    ''' <summary>
    ''' -1 marks an instance that has no row number yet; Update replaces it with a fresh counter
    ''' value before inserting, and the parameterless constructor and partial reads leave it at -1.
    ''' </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' Every setter below follows the same pattern: it assigns the field and raises a notification
    ''' for its own property name, even when the new value equals the old one.
    ''' </summary>
    Public Property Nummer() As Int64
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get
    End Property
    ''' <summary>
    ''' Stays 0 unless it is read from the database or assigned, and is then written to SQL as the
    ''' literal 0.
    ''' </summary>
    Private _AuftragsNummer As Int64
    Public Property AuftragsNummer() As Int64
        Set(value As Int64)
            _AuftragsNummer = value
            NotifyPropertyChanged("AuftragsNummer")
        End Set
        Get
            Return _AuftragsNummer
        End Get
    End Property
    Private _Mandant As String
    Public Property Mandant() As String
        Set(value As String)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
        Get
            Return _Mandant
        End Get
    End Property
    Private _KundenKlasse As String
    Public Property KundenKlasse() As String
        Set(value As String)
            _KundenKlasse = value
            NotifyPropertyChanged("KundenKlasse")
        End Set
        Get
            Return _KundenKlasse
        End Get
    End Property
    Private _Kundennummer As String
    Public Property Kundennummer() As String
        Set(value As String)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
        Get
            Return _Kundennummer
        End Get
    End Property
    Private _FB1 As String
    Public Property FB1() As String
        Set(value As String)
            _FB1 = value
            NotifyPropertyChanged("FB1")
        End Set
        Get
            Return _FB1
        End Get
    End Property
    Private _Anrede As String
    Public Property Anrede() As String
        Set(value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
        Get
            Return _Anrede
        End Get
    End Property
    Private _Vorname As String
    Public Property Vorname() As String
        Set(value As String)
            _Vorname = value
            NotifyPropertyChanged("Vorname")
        End Set
        Get
            Return _Vorname
        End Get
    End Property
    Private _Nachname As String
    Public Property Nachname() As String
        Set(value As String)
            _Nachname = value
            NotifyPropertyChanged("Nachname")
        End Set
        Get
            Return _Nachname
        End Get
    End Property
    Private _Strasse As String
    Public Property Strasse() As String
        Set(value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
        Get
            Return _Strasse
        End Get
    End Property
    Private _PLZ As String
    Public Property PLZ() As String
        Set(value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ")
        End Set
        Get
            Return _PLZ
        End Get
    End Property
    Private _Ort As String
    Public Property Ort() As String
        Set(value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
        Get
            Return _Ort
        End Get
    End Property
    Private _Land As String
    Public Property Land() As String
        Set(value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
        Get
            Return _Land
        End Get
    End Property
    Private _Telefon As String
    Public Property Telefon() As String
        Set(value As String)
            _Telefon = value
            NotifyPropertyChanged("Telefon")
        End Set
        Get
            Return _Telefon
        End Get
    End Property
    Private _EMail As String
    Public Property EMail() As String
        Set(value As String)
            _EMail = value
            NotifyPropertyChanged("EMail")
        End Set
        Get
            Return _EMail
        End Get
    End Property
    Private _Bank As String
    Public Property Bank() As String
        Set(value As String)
            _Bank = value
            NotifyPropertyChanged("Bank")
        End Set
        Get
            Return _Bank
        End Get
    End Property
    Private _BLZ As String
    Public Property BLZ() As String
        Set(value As String)
            _BLZ = value
            NotifyPropertyChanged("BLZ")
        End Set
        Get
            Return _BLZ
        End Get
    End Property
    Private _Kontonummer As String
    Public Property Kontonummer() As String
        Set(value As String)
            _Kontonummer = value
            NotifyPropertyChanged("Kontonummer")
        End Set
        Get
            Return _Kontonummer
        End Get
    End Property
    Private _LieferFB1 As String
    Public Property LieferFB1() As String
        Set(value As String)
            _LieferFB1 = value
            NotifyPropertyChanged("LieferFB1")
        End Set
        Get
            Return _LieferFB1
        End Get
    End Property
    Private _LieferAnrede As String
    Public Property LieferAnrede() As String
        Set(value As String)
            _LieferAnrede = value
            NotifyPropertyChanged("LieferAnrede")
        End Set
        Get
            Return _LieferAnrede
        End Get
    End Property
    Private _LieferVorname As String
    Public Property LieferVorname() As String
        Set(value As String)
            _LieferVorname = value
            NotifyPropertyChanged("LieferVorname")
        End Set
        Get
            Return _LieferVorname
        End Get
    End Property
    Private _LieferNachname As String
    Public Property LieferNachname() As String
        Set(value As String)
            _LieferNachname = value
            NotifyPropertyChanged("LieferNachname")
        End Set
        Get
            Return _LieferNachname
        End Get
    End Property
    Private _LieferStrasse As String
    Public Property LieferStrasse() As String
        Set(value As String)
            _LieferStrasse = value
            NotifyPropertyChanged("LieferStrasse")
        End Set
        Get
            Return _LieferStrasse
        End Get
    End Property
    Private _LieferPLZ As String
    Public Property LieferPLZ() As String
        Set(value As String)
            _LieferPLZ = value
            NotifyPropertyChanged("LieferPLZ")
        End Set
        Get
            Return _LieferPLZ
        End Get
    End Property
    Private _LieferOrt As String
    Public Property LieferOrt() As String
        Set(value As String)
            _LieferOrt = value
            NotifyPropertyChanged("LieferOrt")
        End Set
        Get
            Return _LieferOrt
        End Get
    End Property
    Private _LieferLand As String
    Public Property LieferLand() As String
        Set(value As String)
            _LieferLand = value
            NotifyPropertyChanged("LieferLand")
        End Set
        Get
            Return _LieferLand
        End Get
    End Property
    Private _Bezahlung As String
    Public Property Bezahlung() As String
        Set(value As String)
            _Bezahlung = value
            NotifyPropertyChanged("Bezahlung")
        End Set
        Get
            Return _Bezahlung
        End Get
    End Property
    ''' <summary>
    ''' Filled only by Getwebauftrag; neither the INSERT nor the UPDATE in Update writes it, so a
    ''' value set here is never stored.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp() As Date
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property
    ''' <summary>
    ''' Used by Getwebauftrag for each row, so every property starts at its default: Nummer -1,
    ''' AuftragsNummer 0, strings Nothing and TStamp the default Date.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly rather than the properties, so no change notifications
    ''' are raised while the object is built, and the inherited Database is left unset.
    ''' </summary>
    Public Sub New(nummer As Int64, auftragsnummer As Int64, mandant As String, kundenklasse As String, kundennummer As String, fb1 As String, anrede As String, vorname As String, nachname As String, strasse As String, plz As String, ort As String, land As String, telefon As String, email As String, bank As String, blz As String, kontonummer As String, lieferfb1 As String, lieferanrede As String, liefervorname As String, liefernachname As String, lieferstrasse As String, lieferplz As String, lieferort As String, lieferland As String, bezahlung As String, tstamp As Date)
        _Nummer = nummer
        _AuftragsNummer = auftragsnummer
        _Mandant = mandant
        _KundenKlasse = kundenklasse
        _Kundennummer = kundennummer
        _FB1 = fb1
        _Anrede = anrede
        _Vorname = vorname
        _Nachname = nachname
        _Strasse = strasse
        _PLZ = plz
        _Ort = ort
        _Land = land
        _Telefon = telefon
        _EMail = email
        _Bank = bank
        _BLZ = blz
        _Kontonummer = kontonummer
        _LieferFB1 = lieferfb1
        _LieferAnrede = lieferanrede
        _LieferVorname = liefervorname
        _LieferNachname = liefernachname
        _LieferStrasse = lieferstrasse
        _LieferPLZ = lieferplz
        _LieferOrt = lieferort
        _LieferLand = lieferland
        _Bezahlung = bezahlung
        _TStamp = tstamp
    End Sub
    ''' <summary>
    ''' Returns one webauftrag per row of the query, or an empty collection when nothing matches.
    ''' sFelder is either "*" or a comma-separated column list, and WhereBediengung is a finished
    ''' SQL condition or an empty string. Both are placed into the statement text exactly as given,
    ''' so they must already be valid SQL. A Nothing sFelder throws at ToUpper below.
    ''' </summary>
    Public Function Getwebauftrag(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of webauftrag)
        Dim Liste As New ObservableCollection(Of webauftrag)
        altatecClient.Init(Nothing)
        Dim sontxt As String = String.Empty
        ' Normalises the column list for the mapping switch, e.g. "webauftrag.Nummer, Ort" becomes
        ' "NUMMER, ORT" and splits into "NUMMER" and " ORT". The leading space is removed by Trim
        ' in the Select Case. For "*" the array holds just "*" and is not used.
        Dim sFelderArray() As String = Split(sFelder.ToUpper.Replace("WEBAUFTRAG.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sontxt = "SELECT * FROM webauftrag;"
            Else
                sontxt = String.Format("SELECT * FROM webauftrag WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sontxt = String.Format("SELECT {0} FROM webauftrag;", sFelder)
            Else
                sontxt = String.Format("SELECT {0} FROM webauftrag WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This assignment decides the statement that is sent. For "*" and an empty condition it
        ' gives "SELECT * FROM webauftrag;". For "Nummer, Ort" and "Ort = 'X'" it gives "SELECT
        ' Nummer, Ort FROM webauftrag WHERE Ort = 'X'; ". A Nothing condition compares equal to
        ' String.Empty in Visual Basic, so it also omits the WHERE.
        If WhereBediengung = String.Empty Then
            sontxt = String.Format("SELECT {0} FROM webauftrag;", sFelder)
        Else
            sontxt = String.Format("SELECT {0} FROM webauftrag WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container, and with it the reader, even when mapping a row
        ' throws.
        Using Connection = altatec.Database.MySql.GetContainer(sontxt, Datenbank)
            ' Without rows the loop is skipped and the empty collection is returned.
            If Connection.Reader.HasRows Then
                Do While Connection.Reader.Read()
                    ' A fresh instance per row; columns not selected keep the defaults of the
                    ' parameterless constructor.
                    Dim item As New webauftrag
                    ' For "*" the null checks use column positions 0 to 27, while the values are
                    ' fetched by name. The table's column order must therefore match the order
                    ' listed here, or a check can test a different column than the one it reads.
                    If sFelder = "*" Then
                        ' The two numeric columns are converted from the reader's Object on
                        ' assignment; the string columns go through ToString.
                        If Not Connection.Reader.IsDBNull(0) Then item.Nummer = Connection.Reader.Item("Nummer")
                        If Not Connection.Reader.IsDBNull(1) Then item.AuftragsNummer = Connection.Reader.Item("AuftragsNummer")
                        If Not Connection.Reader.IsDBNull(2) Then item.Mandant = Connection.Reader.Item("Mandant").ToString
                        If Not Connection.Reader.IsDBNull(3) Then item.KundenKlasse = Connection.Reader.Item("KundenKlasse").ToString
                        If Not Connection.Reader.IsDBNull(4) Then item.Kundennummer = Connection.Reader.Item("Kundennummer").ToString
                        If Not Connection.Reader.IsDBNull(5) Then item.FB1 = Connection.Reader.Item("FB1").ToString
                        If Not Connection.Reader.IsDBNull(6) Then item.Anrede = Connection.Reader.Item("Anrede").ToString
                        If Not Connection.Reader.IsDBNull(7) Then item.Vorname = Connection.Reader.Item("Vorname").ToString
                        If Not Connection.Reader.IsDBNull(8) Then item.Nachname = Connection.Reader.Item("Nachname").ToString
                        If Not Connection.Reader.IsDBNull(9) Then item.Strasse = Connection.Reader.Item("Strasse").ToString
                        If Not Connection.Reader.IsDBNull(10) Then item.PLZ = Connection.Reader.Item("PLZ").ToString
                        If Not Connection.Reader.IsDBNull(11) Then item.Ort = Connection.Reader.Item("Ort").ToString
                        If Not Connection.Reader.IsDBNull(12) Then item.Land = Connection.Reader.Item("Land").ToString
                        If Not Connection.Reader.IsDBNull(13) Then item.Telefon = Connection.Reader.Item("Telefon").ToString
                        If Not Connection.Reader.IsDBNull(14) Then item.EMail = Connection.Reader.Item("EMail").ToString
                        If Not Connection.Reader.IsDBNull(15) Then item.Bank = Connection.Reader.Item("Bank").ToString
                        If Not Connection.Reader.IsDBNull(16) Then item.BLZ = Connection.Reader.Item("BLZ").ToString
                        If Not Connection.Reader.IsDBNull(17) Then item.Kontonummer = Connection.Reader.Item("Kontonummer").ToString
                        If Not Connection.Reader.IsDBNull(18) Then item.LieferFB1 = Connection.Reader.Item("LieferFB1").ToString
                        If Not Connection.Reader.IsDBNull(19) Then item.LieferAnrede = Connection.Reader.Item("LieferAnrede").ToString
                        If Not Connection.Reader.IsDBNull(20) Then item.LieferVorname = Connection.Reader.Item("LieferVorname").ToString
                        If Not Connection.Reader.IsDBNull(21) Then item.LieferNachname = Connection.Reader.Item("LieferNachname").ToString
                        If Not Connection.Reader.IsDBNull(22) Then item.LieferStrasse = Connection.Reader.Item("LieferStrasse").ToString
                        If Not Connection.Reader.IsDBNull(23) Then item.LieferPLZ = Connection.Reader.Item("LieferPLZ").ToString
                        If Not Connection.Reader.IsDBNull(24) Then item.LieferOrt = Connection.Reader.Item("LieferOrt").ToString
                        If Not Connection.Reader.IsDBNull(25) Then item.LieferLand = Connection.Reader.Item("LieferLand").ToString
                        If Not Connection.Reader.IsDBNull(26) Then item.Bezahlung = Connection.Reader.Item("Bezahlung").ToString
                        ' TStamp is read with GetDateTime rather than Item, so the column must
                        ' hold a value the reader can return as a date.
                        If Not Connection.Reader.IsDBNull(27) Then item.TStamp = Connection.Reader.GetDateTime("TStamp")
                    Else
                        ' Only names that match a Case below are mapped. Unknown names,
                        ' expressions or aliases are skipped silently. An item may be filled only
                        ' partly, for example Nummer but not Nachname.
                        For Each sFeld As String In sFelderArray
                            ' The case labels are upper case because the list was upper-cased
                            ' above, so "nummer", "Nummer" and "NUMMER" all map to the Nummer
                            ' property.
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column in the result by name. Because
                                    ' the same list produced the SELECT, every matched name is
                                    ' present in the result.
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Nummer")) Then item.Nummer = Connection.Reader.Item("Nummer")
                                Case "AUFTRAGSNUMMER"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("AuftragsNummer")) Then item.AuftragsNummer = Connection.Reader.Item("AuftragsNummer")
                                Case "MANDANT"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Mandant")) Then item.Mandant = Connection.Reader.Item("Mandant").ToString
                                Case "KUNDENKLASSE"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("KundenKlasse")) Then item.KundenKlasse = Connection.Reader.Item("KundenKlasse").ToString
                                Case "KUNDENNUMMER"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Kundennummer")) Then item.Kundennummer = Connection.Reader.Item("Kundennummer").ToString
                                Case "FB1"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("FB1")) Then item.FB1 = Connection.Reader.Item("FB1").ToString
                                Case "ANREDE"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Anrede")) Then item.Anrede = Connection.Reader.Item("Anrede").ToString
                                Case "VORNAME"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Vorname")) Then item.Vorname = Connection.Reader.Item("Vorname").ToString
                                Case "NACHNAME"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Nachname")) Then item.Nachname = Connection.Reader.Item("Nachname").ToString
                                Case "STRASSE"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Strasse")) Then item.Strasse = Connection.Reader.Item("Strasse").ToString
                                Case "PLZ"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("PLZ")) Then item.PLZ = Connection.Reader.Item("PLZ").ToString
                                Case "ORT"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Ort")) Then item.Ort = Connection.Reader.Item("Ort").ToString
                                Case "LAND"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Land")) Then item.Land = Connection.Reader.Item("Land").ToString
                                Case "TELEFON"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Telefon")) Then item.Telefon = Connection.Reader.Item("Telefon").ToString
                                Case "EMAIL"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("EMail")) Then item.EMail = Connection.Reader.Item("EMail").ToString
                                Case "BANK"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Bank")) Then item.Bank = Connection.Reader.Item("Bank").ToString
                                Case "BLZ"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("BLZ")) Then item.BLZ = Connection.Reader.Item("BLZ").ToString
                                Case "KONTONUMMER"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Kontonummer")) Then item.Kontonummer = Connection.Reader.Item("Kontonummer").ToString
                                Case "LIEFERFB1"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferFB1")) Then item.LieferFB1 = Connection.Reader.Item("LieferFB1").ToString
                                Case "LIEFERANREDE"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferAnrede")) Then item.LieferAnrede = Connection.Reader.Item("LieferAnrede").ToString
                                Case "LIEFERVORNAME"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferVorname")) Then item.LieferVorname = Connection.Reader.Item("LieferVorname").ToString
                                Case "LIEFERNACHNAME"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferNachname")) Then item.LieferNachname = Connection.Reader.Item("LieferNachname").ToString
                                Case "LIEFERSTRASSE"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferStrasse")) Then item.LieferStrasse = Connection.Reader.Item("LieferStrasse").ToString
                                Case "LIEFERPLZ"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferPLZ")) Then item.LieferPLZ = Connection.Reader.Item("LieferPLZ").ToString
                                Case "LIEFERORT"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferOrt")) Then item.LieferOrt = Connection.Reader.Item("LieferOrt").ToString
                                Case "LIEFERLAND"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("LieferLand")) Then item.LieferLand = Connection.Reader.Item("LieferLand").ToString
                                Case "BEZAHLUNG"
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("Bezahlung")) Then item.Bezahlung = Connection.Reader.Item("Bezahlung").ToString
                                Case "TSTAMP"
                                    ' Like the "*" branch, TStamp is the only column read with
                                    ' GetDateTime rather than Item.
                                    If Not Connection.Reader.IsDBNull(Connection.Reader.GetOrdinal("TStamp")) Then item.TStamp = Connection.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Keeps the database each item came from, so later calls on the item can use
                    ' it.
                    item.Database = Datenbank
                    Liste.Add(item)
                Loop

            End If
        End Using
        Return Liste
    End Function
    ''' <summary>
    ''' A Nothing value becomes an empty string, so a null property is stored as '' rather than
    ''' NULL. Other values are escaped by MySqlHelper.EscapeString so that quotes cannot end the
    ''' literal, e.g. it's becomes it\'s, which MySQL reads back as it's inside the quotes Update
    ''' adds.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function
    ''' <summary>
    ''' Chooses between INSERT and UPDATE by asking whether a row with the current Nummer exists. An
    ''' INSERT happens only when no such row exists and AnlegenWennNeu is True. In every other case
    ''' an UPDATE keyed by Nummer is sent, which matches nothing when the row is absent and creation
    ''' was not allowed. Convert.ToBoolean turns the ExecuteNonQuery result into the return value;
    ''' for a numeric count, 0 gives False and any other value gives True.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' Despite the name, True here means a row with this Nummer already exists. For an instance
        ' still at -1 the check runs with -1 before any number is assigned.
        Dim tmpNeu As Boolean = altatec.Database.MySql.existsRecord("webauftrag", "Nummer", Nummer, Datenbank)
        Dim InsUpdate_CMD As String = String.Empty
        If Not tmpNeu And AnlegenWennNeu Then
            ' Only an instance that never received a number gets one here, from the counter
            ' ZählerID for "webauftrag". The counter is read from Datenbank, or from a newly
            ' created Database when Datenbank is Nothing. Assigning through the property raises
            ' its change notification, so the new number is visible to bound views.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("webauftrag")
            ' Values follow the column list position by position: the two numbers unquoted, every
            ' text escaped and wrapped in single quotes. TStamp is not listed, so the stored row
            ' gets whatever the table supplies for it. Adding a column means extending the list
            ' and the values in the same order.
            InsUpdate_CMD = "INSERT INTO webauftrag(Nummer, AuftragsNummer, Mandant, KundenKlasse, Kundennummer, FB1, Anrede, Vorname, Nachname, Strasse, PLZ, Ort, Land, Telefon, EMail, Bank, BLZ, Kontonummer, LieferFB1, LieferAnrede, LieferVorname, LieferNachname, LieferStrasse, LieferPLZ, LieferOrt, LieferLand, Bezahlung) VALUES (" & Nummer & ", " & AuftragsNummer & ", '" & SqlText(Mandant) & "', '" & SqlText(KundenKlasse) & "', '" & SqlText(Kundennummer) & "', '" & SqlText(FB1) & "', '" & SqlText(Anrede) & "', '" & SqlText(Vorname) & "', '" & SqlText(Nachname) & "', '" & SqlText(Strasse) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', '" & SqlText(Land) & "', '" & SqlText(Telefon) & "', '" & SqlText(EMail) & "', '" & SqlText(Bank) & "', '" & SqlText(BLZ) & "', '" & SqlText(Kontonummer) & "', '" & SqlText(LieferFB1) & "', '" & SqlText(LieferAnrede) & "', '" & SqlText(LieferVorname) & "', '" & SqlText(LieferNachname) & "', '" & SqlText(LieferStrasse) & "', '" & SqlText(LieferPLZ) & "', '" & SqlText(LieferOrt) & "', '" & SqlText(LieferLand) & "', '" & SqlText(Bezahlung) & "');"
        Else
            ' Overwrites every column except TStamp in the row whose Nummer equals this instance's
            ' Nummer. Setting Nummer to itself leaves the key unchanged. Nothing strings turn into
            ' empty strings in the stored row.
            InsUpdate_CMD = "UPDATE webauftrag SET Nummer = " & Nummer & ", AuftragsNummer = " & AuftragsNummer & ", Mandant = '" & SqlText(Mandant) & "', KundenKlasse = '" & SqlText(KundenKlasse) & "', Kundennummer = '" & SqlText(Kundennummer) & "', FB1 = '" & SqlText(FB1) & "', Anrede = '" & SqlText(Anrede) & "', Vorname = '" & SqlText(Vorname) & "', Nachname = '" & SqlText(Nachname) & "', Strasse = '" & SqlText(Strasse) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Land = '" & SqlText(Land) & "', Telefon = '" & SqlText(Telefon) & "', EMail = '" & SqlText(EMail) & "', Bank = '" & SqlText(Bank) & "', BLZ = '" & SqlText(BLZ) & "', Kontonummer = '" & SqlText(Kontonummer) & "', LieferFB1 = '" & SqlText(LieferFB1) & "', LieferAnrede = '" & SqlText(LieferAnrede) & "', LieferVorname = '" & SqlText(LieferVorname) & "', LieferNachname = '" & SqlText(LieferNachname) & "', LieferStrasse = '" & SqlText(LieferStrasse) & "', LieferPLZ = '" & SqlText(LieferPLZ) & "', LieferOrt = '" & SqlText(LieferOrt) & "', LieferLand = '" & SqlText(LieferLand) & "', Bezahlung = '" & SqlText(Bezahlung) & "' WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(InsUpdate_CMD, Datenbank))
    End Function
    ''' <summary>
    ''' Removes the row whose Nummer equals this instance's Nummer and returns True for a nonzero
    ''' result, as in Update. For an instance still at -1 the statement targets Nummer = -1.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Dim txt As String = "DELETE FROM webauftrag WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(txt, Datenbank))
    End Function
End Class
