Imports System.Collections.ObjectModel
Imports altatec
Imports altatec.MVVM
Imports altatec.Exceptions
Imports altatec.Options
Imports altatec.Security
Imports altatec.Database.MySql


''' <summary>
''' Holds one row of the ticket table as properties that raise change notifications. Getticket reads
''' rows into new instances of this class. Update writes the current instance back as an INSERT or
''' an UPDATE, and Delete removes its row. All three locate a row only through the Nummer column.
''' The class adds no validation, so any value a caller assigns is written to the database as it
''' stands.
''' </summary>
Public Class ticket
    Inherits EntitieBase

#Region "Members"

    ''' <summary>
    ''' Starts at -1, and Update reads -1 as "no number assigned yet" and fetches a new one before
    ''' inserting. An instance from the default constructor keeps -1. So does a field-list read in
    ''' Getticket whose list leaves out Nummer or where the column is NULL.
    ''' </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' Filled from the constructor parameter emisnummer and, in Getticket's field-list mode, from
    ''' either the token EMISNUMMER or ALTATECNUMMER. The column it maps to is always ALTATECNummer.
    ''' </summary>
    Private _ALTATECNummer As Int64
    Private _FB As String
    Private _ASP As String
    Private _EMail As String
    Private _Fax As String
    Private _TEL As String
    Private _Meldung As String
    Private _Loesung As String
    Private _Angelegt_Von As String
    ''' <summary>
    ''' The DateTime fields default to DateTime.MinValue (0001-01-01 00:00:00) whenever Getticket
    ''' skips a NULL column or never reads it. Update still writes that default value through
    ''' SqlDatum, because it has no null branch for dates.
    ''' </summary>
    Private _Angelegt_Am As DateTime
    Private _Geaendert_Von As String
    Private _Geaendert_Am As DateTime
    Private _Modul As String
    ''' <summary>
    ''' An Integer that Update writes without quotes, unlike the string fields, which are quoted and
    ''' escaped.
    ''' </summary>
    Private _Abgeschlossen As Integer
    Private _Status As String
    Private _Bearbeiter As String
    Private _ASPNummer As Int64
    Private _Betreff As String
    Private _Prio As String
    Private _Version As String
    ''' <summary>
    ''' AnschreibenJN and AntwortJN are strings and are written quoted. The five SonstigesJN fields
    ''' below are integers and are written bare. Keep each field's SQL quoting in step with its .NET
    ''' type when editing either statement in Update.
    ''' </summary>
    Private _AnschreibenJN As String
    Private _AntwortJN As String
    Private _SonstigesJN01 As Integer
    Private _SonstigesJN02 As Integer
    Private _SonstigesJN03 As Integer
    Private _SonstigesJN04 As Integer
    Private _SonstigesJN05 As Integer
    Private _Arbeitszeit As String
    Private _InterneBem As String
    ''' <summary>
    ''' Getticket reads this field, but neither the INSERT nor the UPDATE in Update lists it.
    ''' Setting TStamp on an instance therefore never reaches the database through this class.
    ''' </summary>
    Private _TStamp As DateTime
    Private _Pfad As String
    Private _Mobiltelefon As String
    Private _Bestellt_am As DateTime
    Private _Termin_am As DateTime
    Private _Abgeschlossen_VON As String
    Private _Abgeschlossen_AM As DateTime
    Private _Express As Integer
    Private _UserID As Int64
    Private _AuftragsNummer As Int64
    Private _SelektionZurBerechnung As Integer
    ''' <summary>
    ''' The only floating-point field. Update passes it through SqlZahl instead of concatenating it
    ''' directly as it does the integer fields.
    ''' </summary>
    Private _dblAnfahrten As Double
    Private _ProjektNummer As String
    Private _Verantwortlicher As String
    Private _AbschlussTermin As DateTime
    Private _TicketArt As String
    Private _TicketTyp As String
    ''' <summary>
    ''' A plain Int64, written to SQL as a bare number. Nothing in this class checks that it refers
    ''' to an existing row.
    ''' </summary>
    Private _ParentTicket As Int64
    Private _AnzeigenAb As DateTime
    Private _GeplanterZeitaufwand As Int64
    Private _Kundensystem As String
    Private _Log As String
    Private _BearbeitungsTermin As DateTime
    Private _UpdateJN As Integer
    Private _FreigegebenJN As Integer
    ''' <summary>
    ''' The last column in the table order the "*" read assumes (position 55). With Nummer at
    ''' position 0, the listed fields give 56 positions in all.
    ''' </summary>
    Private _Einordnung As Integer

#End Region

#Region "Ctors"

    ''' <summary>
    ''' Leaves every field at its default, with Nummer at -1, numbers at 0, strings at Nothing and
    ''' dates at DateTime.MinValue. Getticket uses this constructor for each row before filling in
    ''' the columns that are present.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Assigns each field directly rather than through the properties, so no PropertyChanged
    ''' notification is raised during construction. The parameters follow the same order as the
    ''' column positions 0 to 55 that the "*" branch of Getticket reads. The emisnummer parameter
    ''' fills ALTATECNummer.
    ''' </summary>
    Sub New(
            ByVal nummer As Int64,
            ByVal emisnummer As Int64,
            ByVal fb As String,
            ByVal asp As String,
            ByVal email As String,
            ByVal fax As String,
            ByVal tel As String,
            ByVal meldung As String,
            ByVal loesung As String,
            ByVal angelegt_von As String,
            ByVal angelegt_am As DateTime,
            ByVal geaendert_von As String,
            ByVal geaendert_am As DateTime,
            ByVal modul As String,
            ByVal abgeschlossen As Integer,
            ByVal status As String,
            ByVal bearbeiter As String,
            ByVal aspnummer As Int64,
            ByVal betreff As String,
            ByVal prio As String,
            ByVal version As String,
            ByVal anschreibenjn As String,
            ByVal antwortjn As String,
            ByVal sonstigesjn01 As Integer,
            ByVal sonstigesjn02 As Integer,
            ByVal sonstigesjn03 As Integer,
            ByVal sonstigesjn04 As Integer,
            ByVal sonstigesjn05 As Integer,
            ByVal arbeitszeit As String,
            ByVal internebem As String,
            ByVal tstamp As DateTime,
            ByVal pfad As String,
            ByVal mobiltelefon As String,
            ByVal bestellt_am As DateTime,
            ByVal termin_am As DateTime,
            ByVal abgeschlossen_von As String,
            ByVal abgeschlossen_am As DateTime,
            ByVal express As Integer,
            ByVal userid As Int64,
            ByVal auftragsnummer As Int64,
            ByVal selektionzurberechnung As Integer,
            ByVal dblanfahrten As Double,
            ByVal projektnummer As String,
            ByVal verantwortlicher As String,
            ByVal abschlusstermin As DateTime,
            ByVal ticketart As String,
            ByVal tickettyp As String,
            ByVal parentticket As Int64,
            ByVal anzeigenab As DateTime,
            ByVal geplanterzeitaufwand As Int64,
            ByVal kundensystem As String,
            ByVal log As String,
            ByVal bearbeitungstermin As DateTime,
            ByVal updatejn As Integer,
            ByVal freigegebenjn As Integer,
            ByVal einordnung As Integer)


        ' A caller may pass -1 here to let a later Update with AnlegenWennNeu set to True fetch a
        ' fresh number. Any other value is taken as the row key as given.
        Me._Nummer = nummer
        Me._ALTATECNummer = emisnummer
        Me._FB = fb
        Me._ASP = asp
        Me._EMail = email
        Me._Fax = fax
        Me._TEL = tel
        Me._Meldung = meldung
        Me._Loesung = loesung
        Me._Angelegt_Von = angelegt_von
        Me._Angelegt_Am = angelegt_am
        Me._Geaendert_Von = geaendert_von
        Me._Geaendert_Am = geaendert_am
        Me._Modul = modul
        Me._Abgeschlossen = abgeschlossen
        Me._Status = status
        Me._Bearbeiter = bearbeiter
        Me._ASPNummer = aspnummer
        Me._Betreff = betreff
        Me._Prio = prio
        Me._Version = version
        Me._AnschreibenJN = anschreibenjn
        Me._AntwortJN = antwortjn
        Me._SonstigesJN01 = sonstigesjn01
        Me._SonstigesJN02 = sonstigesjn02
        Me._SonstigesJN03 = sonstigesjn03
        Me._SonstigesJN04 = sonstigesjn04
        Me._SonstigesJN05 = sonstigesjn05
        Me._Arbeitszeit = arbeitszeit
        Me._InterneBem = internebem
        ' TStamp is accepted here like every other field, but Update does not write it back.
        Me._TStamp = tstamp
        Me._Pfad = pfad
        Me._Mobiltelefon = mobiltelefon
        Me._Bestellt_am = bestellt_am
        Me._Termin_am = termin_am
        Me._Abgeschlossen_VON = abgeschlossen_von
        Me._Abgeschlossen_AM = abgeschlossen_am
        Me._Express = express
        Me._UserID = userid
        Me._AuftragsNummer = auftragsnummer
        Me._SelektionZurBerechnung = selektionzurberechnung
        Me._dblAnfahrten = dblanfahrten
        Me._ProjektNummer = projektnummer
        Me._Verantwortlicher = verantwortlicher
        Me._AbschlussTermin = abschlusstermin
        Me._TicketArt = ticketart
        Me._TicketTyp = tickettyp
        Me._ParentTicket = parentticket
        Me._AnzeigenAb = anzeigenab
        Me._GeplanterZeitaufwand = geplanterzeitaufwand
        Me._Kundensystem = kundensystem
        Me._Log = log
        Me._BearbeitungsTermin = bearbeitungstermin
        Me._UpdateJN = updatejn
        Me._FreigegebenJN = freigegebenjn
        Me._Einordnung = einordnung
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The row key. Getticket, Update and Delete all use it to match a row, and Update may replace
    ''' it when it is -1 before inserting.
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Int64)
            Me._Nummer = value
            ' Each setter stores the value first and then raises the notification with a literal
            ' property name. The notification fires even when the new value equals the old one. If
            ' a property is renamed, this string must be renamed with it, or bound views listening
            ' for the old name will not refresh.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' A numeric counterpart to Nummer, written as a bare number in both SQL statements and never
    ''' used to match rows.
    ''' </summary>
    Public Property ALTATECNummer() As Int64
        Get
            Return Me._ALTATECNummer
        End Get
        Set(ByVal value As Int64)
            Me._ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' This and the other String properties may hold Nothing. Update passes Nothing through
    ''' EscapeSql unchanged, and VB's &amp; operator turns it into an empty string, so the column
    ''' receives '' instead of NULL.
    ''' </summary>
    Public Property FB() As String
        Get
            Return Me._FB
        End Get
        Set(ByVal value As String)
            Me._FB = value
            NotifyPropertyChanged("FB")
        End Set
    End Property

    Public Property ASP() As String
        Get
            Return Me._ASP
        End Get
        Set(ByVal value As String)
            Me._ASP = value
            NotifyPropertyChanged("ASP")
        End Set
    End Property

    Public Property EMail() As String
        Get
            Return Me._EMail
        End Get
        Set(ByVal value As String)
            Me._EMail = value
            NotifyPropertyChanged("EMail")
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return Me._Fax
        End Get
        Set(ByVal value As String)
            Me._Fax = value
            NotifyPropertyChanged("Fax")
        End Set
    End Property

    Public Property TEL() As String
        Get
            Return Me._TEL
        End Get
        Set(ByVal value As String)
            Me._TEL = value
            NotifyPropertyChanged("TEL")
        End Set
    End Property

    Public Property Meldung() As String
        Get
            Return Me._Meldung
        End Get
        Set(ByVal value As String)
            Me._Meldung = value
            NotifyPropertyChanged("Meldung")
        End Set
    End Property

    Public Property Loesung() As String
        Get
            Return Me._Loesung
        End Get
        Set(ByVal value As String)
            Me._Loesung = value
            NotifyPropertyChanged("Loesung")
        End Set
    End Property

    Public Property Angelegt_Von() As String
        Get
            Return Me._Angelegt_Von
        End Get
        Set(ByVal value As String)
            Me._Angelegt_Von = value
            NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property

    ''' <summary>
    ''' A date property. Getticket reads it with GetDateTime only when the column is not NULL, and
    ''' Update writes it through SqlDatum inside single quotes.
    ''' </summary>
    Public Property Angelegt_Am() As DateTime
        Get
            Return Me._Angelegt_Am
        End Get
        Set(ByVal value As DateTime)
            Me._Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property

    Public Property Geaendert_Von() As String
        Get
            Return Me._Geaendert_Von
        End Get
        Set(ByVal value As String)
            Me._Geaendert_Von = value
            NotifyPropertyChanged("Geaendert_Von")
        End Set
    End Property

    Public Property Geaendert_Am() As DateTime
        Get
            Return Me._Geaendert_Am
        End Get
        Set(ByVal value As DateTime)
            Me._Geaendert_Am = value
            NotifyPropertyChanged("Geaendert_Am")
        End Set
    End Property

    Public Property Modul() As String
        Get
            Return Me._Modul
        End Get
        Set(ByVal value As String)
            Me._Modul = value
            NotifyPropertyChanged("Modul")
        End Set
    End Property

    ''' <summary>
    ''' An Integer property that Update writes without quotes. Getticket assigns the reader's object
    ''' value to it through VB's implicit conversion, so the column value must be convertible to
    ''' Integer.
    ''' </summary>
    Public Property Abgeschlossen() As Integer
        Get
            Return Me._Abgeschlossen
        End Get
        Set(ByVal value As Integer)
            Me._Abgeschlossen = value
            NotifyPropertyChanged("Abgeschlossen")
        End Set
    End Property

    Public Property Status() As String
        Get
            Return Me._Status
        End Get
        Set(ByVal value As String)
            Me._Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property

    Public Property Bearbeiter() As String
        Get
            Return Me._Bearbeiter
        End Get
        Set(ByVal value As String)
            Me._Bearbeiter = value
            NotifyPropertyChanged("Bearbeiter")
        End Set
    End Property

    ''' <summary>
    ''' An Int64 filled by implicit conversion from the reader value and written as a bare number.
    ''' </summary>
    Public Property ASPNummer() As Int64
        Get
            Return Me._ASPNummer
        End Get
        Set(ByVal value As Int64)
            Me._ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property Betreff() As String
        Get
            Return Me._Betreff
        End Get
        Set(ByVal value As String)
            Me._Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property

    Public Property Prio() As String
        Get
            Return Me._Prio
        End Get
        Set(ByVal value As String)
            Me._Prio = value
            NotifyPropertyChanged("Prio")
        End Set
    End Property

    Public Property Version() As String
        Get
            Return Me._Version
        End Get
        Set(ByVal value As String)
            Me._Version = value
            NotifyPropertyChanged("Version")
        End Set
    End Property

    ''' <summary>
    ''' Although its name resembles SonstigesJN01 to SonstigesJN05, this property is a String, and
    ''' Update quotes and escapes it. Changing its type would require changing the SQL in both
    ''' Update branches.
    ''' </summary>
    Public Property AnschreibenJN() As String
        Get
            Return Me._AnschreibenJN
        End Get
        Set(ByVal value As String)
            Me._AnschreibenJN = value
            NotifyPropertyChanged("AnschreibenJN")
        End Set
    End Property

    Public Property AntwortJN() As String
        Get
            Return Me._AntwortJN
        End Get
        Set(ByVal value As String)
            Me._AntwortJN = value
            NotifyPropertyChanged("AntwortJN")
        End Set
    End Property

    ''' <summary>
    ''' One of five Integer flags that Update writes unquoted. The column names SonstigesJN01 to
    ''' SonstigesJN05 must match the Case tokens in Getticket after they are upper-cased.
    ''' </summary>
    Public Property SonstigesJN01() As Integer
        Get
            Return Me._SonstigesJN01
        End Get
        Set(ByVal value As Integer)
            Me._SonstigesJN01 = value
            NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property

    Public Property SonstigesJN02() As Integer
        Get
            Return Me._SonstigesJN02
        End Get
        Set(ByVal value As Integer)
            Me._SonstigesJN02 = value
            NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property

    Public Property SonstigesJN03() As Integer
        Get
            Return Me._SonstigesJN03
        End Get
        Set(ByVal value As Integer)
            Me._SonstigesJN03 = value
            NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property

    Public Property SonstigesJN04() As Integer
        Get
            Return Me._SonstigesJN04
        End Get
        Set(ByVal value As Integer)
            Me._SonstigesJN04 = value
            NotifyPropertyChanged("SonstigesJN04")
        End Set
    End Property

    Public Property SonstigesJN05() As Integer
        Get
            Return Me._SonstigesJN05
        End Get
        Set(ByVal value As Integer)
            Me._SonstigesJN05 = value
            NotifyPropertyChanged("SonstigesJN05")
        End Set
    End Property

    Public Property Arbeitszeit() As String
        Get
            Return Me._Arbeitszeit
        End Get
        Set(ByVal value As String)
            Me._Arbeitszeit = value
            NotifyPropertyChanged("Arbeitszeit")
        End Set
    End Property

    Public Property InterneBem() As String
        Get
            Return Me._InterneBem
        End Get
        Set(ByVal value As String)
            Me._InterneBem = value
            NotifyPropertyChanged("InterneBem")
        End Set
    End Property

    ''' <summary>
    ''' Read by Getticket at position 30 or through the TSTAMP token, but left out of both SQL
    ''' statements in Update. Changes made here stay local to the instance.
    ''' </summary>
    Public Property TStamp() As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Pfad() As String
        Get
            Return Me._Pfad
        End Get
        Set(ByVal value As String)
            Me._Pfad = value
            NotifyPropertyChanged("Pfad")
        End Set
    End Property

    Public Property Mobiltelefon() As String
        Get
            Return Me._Mobiltelefon
        End Get
        Set(ByVal value As String)
            Me._Mobiltelefon = value
            NotifyPropertyChanged("Mobiltelefon")
        End Set
    End Property

    Public Property Bestellt_am() As DateTime
        Get
            Return Me._Bestellt_am
        End Get
        Set(ByVal value As DateTime)
            Me._Bestellt_am = value
            NotifyPropertyChanged("Bestellt_am")
        End Set
    End Property

    Public Property Termin_am() As DateTime
        Get
            Return Me._Termin_am
        End Get
        Set(ByVal value As DateTime)
            Me._Termin_am = value
            NotifyPropertyChanged("Termin_am")
        End Set
    End Property

    Public Property Abgeschlossen_VON() As String
        Get
            Return Me._Abgeschlossen_VON
        End Get
        Set(ByVal value As String)
            Me._Abgeschlossen_VON = value
            NotifyPropertyChanged("Abgeschlossen_VON")
        End Set
    End Property

    Public Property Abgeschlossen_AM() As DateTime
        Get
            Return Me._Abgeschlossen_AM
        End Get
        Set(ByVal value As DateTime)
            Me._Abgeschlossen_AM = value
            NotifyPropertyChanged("Abgeschlossen_AM")
        End Set
    End Property

    ''' <summary>
    ''' An Integer written bare by Update and filled by implicit conversion in Getticket.
    ''' </summary>
    Public Property Express() As Integer
        Get
            Return Me._Express
        End Get
        Set(ByVal value As Integer)
            Me._Express = value
            NotifyPropertyChanged("Express")
        End Set
    End Property

    Public Property UserID() As Int64
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Int64)
            Me._UserID = value
            NotifyPropertyChanged("UserID")
        End Set
    End Property

    Public Property AuftragsNummer() As Int64
        Get
            Return Me._AuftragsNummer
        End Get
        Set(ByVal value As Int64)
            Me._AuftragsNummer = value
            NotifyPropertyChanged("AuftragsNummer")
        End Set
    End Property

    Public Property SelektionZurBerechnung() As Integer
        Get
            Return Me._SelektionZurBerechnung
        End Get
        Set(ByVal value As Integer)
            Me._SelektionZurBerechnung = value
            NotifyPropertyChanged("SelektionZurBerechnung")
        End Set
    End Property

    ''' <summary>
    ''' The only Double property. Update formats it with SqlZahl instead of the default string
    ''' conversion that the Integer and Int64 properties get from &amp;.
    ''' </summary>
    Public Property dblAnfahrten() As Double
        Get
            Return Me._dblAnfahrten
        End Get
        Set(ByVal value As Double)
            Me._dblAnfahrten = value
            NotifyPropertyChanged("dblAnfahrten")
        End Set
    End Property

    Public Property ProjektNummer() As String
        Get
            Return Me._ProjektNummer
        End Get
        Set(ByVal value As String)
            Me._ProjektNummer = value
            NotifyPropertyChanged("ProjektNummer")
        End Set
    End Property

    Public Property Verantwortlicher() As String
        Get
            Return Me._Verantwortlicher
        End Get
        Set(ByVal value As String)
            Me._Verantwortlicher = value
            NotifyPropertyChanged("Verantwortlicher")
        End Set
    End Property

    ''' <summary>
    ''' A date written through SqlDatum. When the row was NULL or the field was never loaded, it
    ''' holds DateTime.MinValue.
    ''' </summary>
    Public Property AbschlussTermin() As DateTime
        Get
            Return Me._AbschlussTermin
        End Get
        Set(ByVal value As DateTime)
            Me._AbschlussTermin = value
            NotifyPropertyChanged("AbschlussTermin")
        End Set
    End Property

    Public Property TicketArt() As String
        Get
            Return Me._TicketArt
        End Get
        Set(ByVal value As String)
            Me._TicketArt = value
            NotifyPropertyChanged("TicketArt")
        End Set
    End Property

    Public Property TicketTyp() As String
        Get
            Return Me._TicketTyp
        End Get
        Set(ByVal value As String)
            Me._TicketTyp = value
            NotifyPropertyChanged("TicketTyp")
        End Set
    End Property

    ''' <summary>
    ''' An Int64 written as a bare number. Its default is 0, not -1, so only Nummer uses -1 as the
    ''' "unassigned" value.
    ''' </summary>
    Public Property ParentTicket() As Int64
        Get
            Return Me._ParentTicket
        End Get
        Set(ByVal value As Int64)
            Me._ParentTicket = value
            NotifyPropertyChanged("ParentTicket")
        End Set
    End Property

    Public Property AnzeigenAb() As DateTime
        Get
            Return Me._AnzeigenAb
        End Get
        Set(ByVal value As DateTime)
            Me._AnzeigenAb = value
            NotifyPropertyChanged("AnzeigenAb")
        End Set
    End Property

    Public Property GeplanterZeitaufwand() As Int64
        Get
            Return Me._GeplanterZeitaufwand
        End Get
        Set(ByVal value As Int64)
            Me._GeplanterZeitaufwand = value
            NotifyPropertyChanged("GeplanterZeitaufwand")
        End Set
    End Property

    Public Property Kundensystem() As String
        Get
            Return Me._Kundensystem
        End Get
        Set(ByVal value As String)
            Me._Kundensystem = value
            NotifyPropertyChanged("Kundensystem")
        End Set
    End Property

    ''' <summary>
    ''' A String property that shares the column name Log. Update writes it quoted after escaping,
    ''' the same as the other text columns.
    ''' </summary>
    Public Property Log() As String
        Get
            Return Me._Log
        End Get
        Set(ByVal value As String)
            Me._Log = value
            NotifyPropertyChanged("Log")
        End Set
    End Property

    Public Property BearbeitungsTermin() As DateTime
        Get
            Return Me._BearbeitungsTermin
        End Get
        Set(ByVal value As DateTime)
            Me._BearbeitungsTermin = value
            NotifyPropertyChanged("BearbeitungsTermin")
        End Set
    End Property

    Public Property UpdateJN() As Integer
        Get
            Return Me._UpdateJN
        End Get
        Set(ByVal value As Integer)
            Me._UpdateJN = value
            NotifyPropertyChanged("UpdateJN")
        End Set
    End Property

    Public Property FreigegebenJN() As Integer
        Get
            Return Me._FreigegebenJN
        End Get
        Set(ByVal value As Integer)
            Me._FreigegebenJN = value
            NotifyPropertyChanged("FreigegebenJN")
        End Set
    End Property

    ''' <summary>
    ''' The last property in column order. New columns added after it must also be added to the "*"
    ''' position list, both Update statements and the field-list Select Case in Getticket.
    ''' </summary>
    Public Property Einordnung() As Integer
        Get
            Return Me._Einordnung
        End Get
        Set(ByVal value As Integer)
            Me._Einordnung = value
            NotifyPropertyChanged("Einordnung")
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Runs a SELECT on the ticket table and returns one new ticket per row. The fields of the
    ''' instance it is called on are neither read nor changed. sFelder is either "*" or a
    ''' comma-separated column list, and it is placed into the SQL as given. WhereBediengung is also
    ''' inserted as given, so any literal values in it must already be quoted and escaped by the
    ''' caller. sFelder must not be Nothing, because ToUpper is called on it.
    ''' </summary>
    Public Function Getticket(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of ticket)
        ' The collection is created up front, so a query with no rows returns an empty collection,
        ' never Nothing.
        Dim _List As New ObservableCollection(Of ticket)

        ' Called before any query is built or run. It receives Nothing as its argument.
        altatecClient.Init(Nothing)

        Dim QueryString As String = String.Empty

        ' Builds the list of field tokens used by the field-list branch below. The input is
        ' upper-cased, every "TICKET." prefix is removed, and the result is split at commas. For
        ' example, "ticket.Nummer, Betreff" becomes "NUMMER" and " BETREFF", and the later Trim
        ' turns the second token into "BETREFF".
        Dim sFelderListe() As String = Split(sFelder.ToUpper().Replace("TICKET.", ""), ",")

        ' Because WhereBediengung is compared with =, VB treats Nothing the same as an empty
        ' string here and in the checks below, so both produce a query without a WHERE clause.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                QueryString = "SELECT * FROM ticket;"
            Else
                QueryString = String.Format("SELECT * FROM ticket WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                QueryString = String.Format("SELECT {0} FROM ticket;", sFelder)
            Else
                QueryString = String.Format("SELECT {0} FROM ticket WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment sets the query that is actually run. It puts sFelder into the SELECT
        ' list unchanged, so "*" still selects every column. For sFelder "Nummer, Betreff" and
        ' condition "Status = 'offen'", it produces "SELECT Nummer, Betreff FROM ticket WHERE
        ' Status = 'offen'; ".
        If WhereBediengung = String.Empty Then
            QueryString = String.Format("SELECT {0} FROM ticket;", sFelder)
        Else
            QueryString = String.Format("SELECT {0} FROM ticket WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container and whatever it wraps, including the reader, even
        ' if a conversion inside the loop throws. Any exception still reaches the caller, and the
        ' partly filled list is discarded.
        Using container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(QueryString, Datenbank)
            ' When there are no rows, the loop is skipped and the empty list is returned.
            If container.Reader.HasRows Then
                Do While container.Reader.Read()
                    ' A fresh instance for each row. Its Nummer starts at -1, and columns that are
                    ' not read keep their defaults.
                    Dim _entity As New ticket

                    ' The test uses the original sFelder string, so only an exact "*" selects the
                    ' position-based branch. A list such as "ticket.*" falls through to the token
                    ' branch, and no Case in it matches.
                    If sFelder = "*" Then
                        ' The NULL checks in this branch use column positions 0 to 55, but the
                        ' values are read by column name. This only works if the table's columns
                        ' appear in exactly the order listed here. If a column is inserted or
                        ' reordered, a position would test a different column from the one the
                        ' name reads.
                        If Not container.Reader.IsDBNull(0) Then
                            ' Item returns an Object, and VB converts it implicitly to the
                            ' property's Int64 type. The assignment goes through the property
                            ' setter, so a PropertyChanged notification fires for every field
                            ' loaded.
                            _entity.Nummer = container.Reader.Item("Nummer")
                        End If
                        If Not container.Reader.IsDBNull(1) Then
                            _entity.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                        End If
                        If Not container.Reader.IsDBNull(2) Then
                            ' Text columns are turned into strings with ToString. NULL columns
                            ' never get here, because the check above skips them, so the property
                            ' keeps Nothing.
                            _entity.FB = container.Reader.Item("FB").ToString()
                        End If
                        If Not container.Reader.IsDBNull(3) Then
                            _entity.ASP = container.Reader.Item("ASP").ToString()
                        End If
                        If Not container.Reader.IsDBNull(4) Then
                            _entity.EMail = container.Reader.Item("EMail").ToString()
                        End If
                        If Not container.Reader.IsDBNull(5) Then
                            _entity.Fax = container.Reader.Item("Fax").ToString()
                        End If
                        If Not container.Reader.IsDBNull(6) Then
                            _entity.TEL = container.Reader.Item("TEL").ToString()
                        End If
                        If Not container.Reader.IsDBNull(7) Then
                            _entity.Meldung = container.Reader.Item("Meldung").ToString()
                        End If
                        If Not container.Reader.IsDBNull(8) Then
                            _entity.Loesung = container.Reader.Item("Loesung").ToString()
                        End If
                        If Not container.Reader.IsDBNull(9) Then
                            _entity.Angelegt_Von = container.Reader.Item("Angelegt_Von").ToString()
                        End If
                        If Not container.Reader.IsDBNull(10) Then
                            ' Dates are read with GetDateTime by column name. This requires the
                            ' column to hold a value the reader can return as a DateTime.
                            _entity.Angelegt_Am = container.Reader.GetDateTime("Angelegt_Am")
                        End If
                        If Not container.Reader.IsDBNull(11) Then
                            _entity.Geaendert_Von = container.Reader.Item("Geaendert_Von").ToString()
                        End If
                        If Not container.Reader.IsDBNull(12) Then
                            _entity.Geaendert_Am = container.Reader.GetDateTime("Geaendert_Am")
                        End If
                        If Not container.Reader.IsDBNull(13) Then
                            _entity.Modul = container.Reader.Item("Modul").ToString()
                        End If
                        If Not container.Reader.IsDBNull(14) Then
                            ' A numeric column assigned through implicit conversion. If the stored
                            ' value does not fit in Integer, the conversion throws and the whole
                            ' read fails.
                            _entity.Abgeschlossen = container.Reader.Item("Abgeschlossen")
                        End If
                        If Not container.Reader.IsDBNull(15) Then
                            _entity.Status = container.Reader.Item("Status").ToString()
                        End If
                        If Not container.Reader.IsDBNull(16) Then
                            _entity.Bearbeiter = container.Reader.Item("Bearbeiter").ToString()
                        End If
                        If Not container.Reader.IsDBNull(17) Then
                            _entity.ASPNummer = container.Reader.Item("ASPNummer")
                        End If
                        If Not container.Reader.IsDBNull(18) Then
                            _entity.Betreff = container.Reader.Item("Betreff").ToString()
                        End If
                        If Not container.Reader.IsDBNull(19) Then
                            _entity.Prio = container.Reader.Item("Prio").ToString()
                        End If
                        If Not container.Reader.IsDBNull(20) Then
                            _entity.Version = container.Reader.Item("Version").ToString()
                        End If
                        If Not container.Reader.IsDBNull(21) Then
                            _entity.AnschreibenJN = container.Reader.Item("AnschreibenJN").ToString()
                        End If
                        If Not container.Reader.IsDBNull(22) Then
                            _entity.AntwortJN = container.Reader.Item("AntwortJN").ToString()
                        End If
                        If Not container.Reader.IsDBNull(23) Then
                            _entity.SonstigesJN01 = container.Reader.Item("SonstigesJN01")
                        End If
                        If Not container.Reader.IsDBNull(24) Then
                            _entity.SonstigesJN02 = container.Reader.Item("SonstigesJN02")
                        End If
                        If Not container.Reader.IsDBNull(25) Then
                            _entity.SonstigesJN03 = container.Reader.Item("SonstigesJN03")
                        End If
                        If Not container.Reader.IsDBNull(26) Then
                            _entity.SonstigesJN04 = container.Reader.Item("SonstigesJN04")
                        End If
                        If Not container.Reader.IsDBNull(27) Then
                            _entity.SonstigesJN05 = container.Reader.Item("SonstigesJN05")
                        End If
                        If Not container.Reader.IsDBNull(28) Then
                            _entity.Arbeitszeit = container.Reader.Item("Arbeitszeit").ToString()
                        End If
                        If Not container.Reader.IsDBNull(29) Then
                            _entity.InterneBem = container.Reader.Item("InterneBem").ToString()
                        End If
                        If Not container.Reader.IsDBNull(30) Then
                            ' TStamp is read here at position 30, but Update never writes it back.
                            _entity.TStamp = container.Reader.GetDateTime("TStamp")
                        End If
                        If Not container.Reader.IsDBNull(31) Then
                            _entity.Pfad = container.Reader.Item("Pfad").ToString()
                        End If
                        If Not container.Reader.IsDBNull(32) Then
                            _entity.Mobiltelefon = container.Reader.Item("Mobiltelefon").ToString()
                        End If
                        If Not container.Reader.IsDBNull(33) Then
                            _entity.Bestellt_am = container.Reader.GetDateTime("Bestellt_am")
                        End If
                        If Not container.Reader.IsDBNull(34) Then
                            _entity.Termin_am = container.Reader.GetDateTime("Termin_am")
                        End If
                        If Not container.Reader.IsDBNull(35) Then
                            _entity.Abgeschlossen_VON = container.Reader.Item("Abgeschlossen_VON").ToString()
                        End If
                        If Not container.Reader.IsDBNull(36) Then
                            _entity.Abgeschlossen_AM = container.Reader.GetDateTime("Abgeschlossen_AM")
                        End If
                        If Not container.Reader.IsDBNull(37) Then
                            _entity.Express = container.Reader.Item("Express")
                        End If
                        If Not container.Reader.IsDBNull(38) Then
                            _entity.UserID = container.Reader.Item("UserID")
                        End If
                        If Not container.Reader.IsDBNull(39) Then
                            _entity.AuftragsNummer = container.Reader.Item("AuftragsNummer")
                        End If
                        If Not container.Reader.IsDBNull(40) Then
                            _entity.SelektionZurBerechnung = container.Reader.Item("SelektionZurBerechnung")
                        End If
                        If Not container.Reader.IsDBNull(41) Then
                            ' The Double column is converted implicitly from the reader value. No
                            ' separate formatting is involved when reading.
                            _entity.dblAnfahrten = container.Reader.Item("dblAnfahrten")
                        End If
                        If Not container.Reader.IsDBNull(42) Then
                            _entity.ProjektNummer = container.Reader.Item("ProjektNummer").ToString()
                        End If
                        If Not container.Reader.IsDBNull(43) Then
                            _entity.Verantwortlicher = container.Reader.Item("Verantwortlicher").ToString()
                        End If
                        If Not container.Reader.IsDBNull(44) Then
                            _entity.AbschlussTermin = container.Reader.GetDateTime("AbschlussTermin")
                        End If
                        If Not container.Reader.IsDBNull(45) Then
                            _entity.TicketArt = container.Reader.Item("TicketArt").ToString()
                        End If
                        If Not container.Reader.IsDBNull(46) Then
                            _entity.TicketTyp = container.Reader.Item("TicketTyp").ToString()
                        End If
                        If Not container.Reader.IsDBNull(47) Then
                            _entity.ParentTicket = container.Reader.Item("ParentTicket")
                        End If
                        If Not container.Reader.IsDBNull(48) Then
                            _entity.AnzeigenAb = container.Reader.GetDateTime("AnzeigenAb")
                        End If
                        If Not container.Reader.IsDBNull(49) Then
                            _entity.GeplanterZeitaufwand = container.Reader.Item("GeplanterZeitaufwand")
                        End If
                        If Not container.Reader.IsDBNull(50) Then
                            _entity.Kundensystem = container.Reader.Item("Kundensystem").ToString()
                        End If
                        If Not container.Reader.IsDBNull(51) Then
                            _entity.Log = container.Reader.Item("Log").ToString()
                        End If
                        If Not container.Reader.IsDBNull(52) Then
                            _entity.BearbeitungsTermin = container.Reader.GetDateTime("BearbeitungsTermin")
                        End If
                        If Not container.Reader.IsDBNull(53) Then
                            _entity.UpdateJN = container.Reader.Item("UpdateJN")
                        End If
                        If Not container.Reader.IsDBNull(54) Then
                            _entity.FreigegebenJN = container.Reader.Item("FreigegebenJN")
                        End If
                        If Not container.Reader.IsDBNull(55) Then
                            ' Position 55 is the last one this branch reads. Any extra columns in
                            ' the table beyond it are ignored when "*" is used.
                            _entity.Einordnung = container.Reader.Item("Einordnung")
                        End If
                    Else
                        ' Goes through the requested tokens in the caller's order. A token that
                        ' matches no Case is skipped without error, so expressions, aliases or
                        ' misspelled names simply leave their fields at the defaults.
                        For Each F2Ftyp As String In sFelderListe
                            ' Trim removes the spaces left around each token by the comma split.
                            ' Upper-casing was already done at the split, so each Case is written
                            ' in capitals.
                            Select Case F2Ftyp.Trim()
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result set. If a
                                    ' token is listed but the column is not in the result,
                                    ' GetOrdinal throws, and the read stops. Continue For only
                                    ' skips a NULL value and leaves that property at its default.
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        Continue For
                                    End If
                                    _entity.Nummer = container.Reader.Item("Nummer")
                                ' Two tokens lead to the same column. Either spelling in the field
                                ' list causes the value to be read from the ALTATECNummer column
                                ' of the result.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then
                                        Continue For
                                    End If
                                    _entity.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                                Case "FB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("FB")) Then
                                        Continue For
                                    End If
                                    _entity.FB = container.Reader.Item("FB").ToString()
                                Case "ASP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ASP")) Then
                                        Continue For
                                    End If
                                    _entity.ASP = container.Reader.Item("ASP").ToString()
                                Case "EMAIL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EMail")) Then
                                        Continue For
                                    End If
                                    _entity.EMail = container.Reader.Item("EMail").ToString()
                                Case "FAX"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Fax")) Then
                                        Continue For
                                    End If
                                    _entity.Fax = container.Reader.Item("Fax").ToString()
                                Case "TEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEL")) Then
                                        Continue For
                                    End If
                                    _entity.TEL = container.Reader.Item("TEL").ToString()
                                Case "MELDUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Meldung")) Then
                                        Continue For
                                    End If
                                    _entity.Meldung = container.Reader.Item("Meldung").ToString()
                                Case "LOESUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Loesung")) Then
                                        Continue For
                                    End If
                                    _entity.Loesung = container.Reader.Item("Loesung").ToString()
                                Case "ANGELEGT_VON"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Angelegt_Von")) Then
                                        Continue For
                                    End If
                                    _entity.Angelegt_Von = container.Reader.Item("Angelegt_Von").ToString()
                                Case "ANGELEGT_AM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Angelegt_Am")) Then
                                        Continue For
                                    End If
                                    ' Date columns in this branch are read with GetDateTime by
                                    ' name, the same as in the "*" branch.
                                    _entity.Angelegt_Am = container.Reader.GetDateTime("Angelegt_Am")
                                Case "GEAENDERT_VON"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Geaendert_Von")) Then
                                        Continue For
                                    End If
                                    _entity.Geaendert_Von = container.Reader.Item("Geaendert_Von").ToString()
                                Case "GEAENDERT_AM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Geaendert_Am")) Then
                                        Continue For
                                    End If
                                    _entity.Geaendert_Am = container.Reader.GetDateTime("Geaendert_Am")
                                Case "MODUL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Modul")) Then
                                        Continue For
                                    End If
                                    _entity.Modul = container.Reader.Item("Modul").ToString()
                                Case "ABGESCHLOSSEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Abgeschlossen")) Then
                                        Continue For
                                    End If
                                    _entity.Abgeschlossen = container.Reader.Item("Abgeschlossen")
                                Case "STATUS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Status")) Then
                                        Continue For
                                    End If
                                    _entity.Status = container.Reader.Item("Status").ToString()
                                Case "BEARBEITER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bearbeiter")) Then
                                        Continue For
                                    End If
                                    _entity.Bearbeiter = container.Reader.Item("Bearbeiter").ToString()
                                Case "ASPNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ASPNummer")) Then
                                        Continue For
                                    End If
                                    _entity.ASPNummer = container.Reader.Item("ASPNummer")
                                Case "BETREFF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Betreff")) Then
                                        Continue For
                                    End If
                                    _entity.Betreff = container.Reader.Item("Betreff").ToString()
                                Case "PRIO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Prio")) Then
                                        Continue For
                                    End If
                                    _entity.Prio = container.Reader.Item("Prio").ToString()
                                Case "VERSION"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Version")) Then
                                        Continue For
                                    End If
                                    _entity.Version = container.Reader.Item("Version").ToString()
                                Case "ANSCHREIBENJN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AnschreibenJN")) Then
                                        Continue For
                                    End If
                                    _entity.AnschreibenJN = container.Reader.Item("AnschreibenJN").ToString()
                                Case "ANTWORTJN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AntwortJN")) Then
                                        Continue For
                                    End If
                                    _entity.AntwortJN = container.Reader.Item("AntwortJN").ToString()
                                Case "SONSTIGESJN01"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SonstigesJN01")) Then
                                        Continue For
                                    End If
                                    _entity.SonstigesJN01 = container.Reader.Item("SonstigesJN01")
                                Case "SONSTIGESJN02"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SonstigesJN02")) Then
                                        Continue For
                                    End If
                                    _entity.SonstigesJN02 = container.Reader.Item("SonstigesJN02")
                                Case "SONSTIGESJN03"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SonstigesJN03")) Then
                                        Continue For
                                    End If
                                    _entity.SonstigesJN03 = container.Reader.Item("SonstigesJN03")
                                Case "SONSTIGESJN04"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SonstigesJN04")) Then
                                        Continue For
                                    End If
                                    _entity.SonstigesJN04 = container.Reader.Item("SonstigesJN04")
                                Case "SONSTIGESJN05"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SonstigesJN05")) Then
                                        Continue For
                                    End If
                                    _entity.SonstigesJN05 = container.Reader.Item("SonstigesJN05")
                                Case "ARBEITSZEIT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Arbeitszeit")) Then
                                        Continue For
                                    End If
                                    _entity.Arbeitszeit = container.Reader.Item("Arbeitszeit").ToString()
                                Case "INTERNEBEM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("InterneBem")) Then
                                        Continue For
                                    End If
                                    _entity.InterneBem = container.Reader.Item("InterneBem").ToString()
                                Case "TSTAMP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        Continue For
                                    End If
                                    _entity.TStamp = container.Reader.GetDateTime("TStamp")
                                Case "PFAD"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Pfad")) Then
                                        Continue For
                                    End If
                                    ' Each Case below follows the same pattern: look up the
                                    ' column's position, skip it if NULL, then assign through the
                                    ' property setter.
                                    _entity.Pfad = container.Reader.Item("Pfad").ToString()
                                Case "MOBILTELEFON"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Mobiltelefon")) Then
                                        Continue For
                                    End If
                                    _entity.Mobiltelefon = container.Reader.Item("Mobiltelefon").ToString()
                                Case "BESTELLT_AM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellt_am")) Then
                                        Continue For
                                    End If
                                    _entity.Bestellt_am = container.Reader.GetDateTime("Bestellt_am")
                                Case "TERMIN_AM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Termin_am")) Then
                                        Continue For
                                    End If
                                    _entity.Termin_am = container.Reader.GetDateTime("Termin_am")
                                Case "ABGESCHLOSSEN_VON"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Abgeschlossen_VON")) Then
                                        Continue For
                                    End If
                                    _entity.Abgeschlossen_VON = container.Reader.Item("Abgeschlossen_VON").ToString()
                                Case "ABGESCHLOSSEN_AM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Abgeschlossen_AM")) Then
                                        Continue For
                                    End If
                                    _entity.Abgeschlossen_AM = container.Reader.GetDateTime("Abgeschlossen_AM")
                                Case "EXPRESS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Express")) Then
                                        Continue For
                                    End If
                                    _entity.Express = container.Reader.Item("Express")
                                Case "USERID"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("UserID")) Then
                                        Continue For
                                    End If
                                    _entity.UserID = container.Reader.Item("UserID")
                                Case "AUFTRAGSNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsNummer")) Then
                                        Continue For
                                    End If
                                    _entity.AuftragsNummer = container.Reader.Item("AuftragsNummer")
                                Case "SELEKTIONZURBERECHNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SelektionZurBerechnung")) Then
                                        Continue For
                                    End If
                                    _entity.SelektionZurBerechnung = container.Reader.Item("SelektionZurBerechnung")
                                Case "DBLANFAHRTEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAnfahrten")) Then
                                        Continue For
                                    End If
                                    ' The Double property is filled by implicit conversion, as in
                                    ' the "*" branch.
                                    _entity.dblAnfahrten = container.Reader.Item("dblAnfahrten")
                                Case "PROJEKTNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektNummer")) Then
                                        Continue For
                                    End If
                                    _entity.ProjektNummer = container.Reader.Item("ProjektNummer").ToString()
                                Case "VERANTWORTLICHER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Verantwortlicher")) Then
                                        Continue For
                                    End If
                                    _entity.Verantwortlicher = container.Reader.Item("Verantwortlicher").ToString()
                                Case "ABSCHLUSSTERMIN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AbschlussTermin")) Then
                                        Continue For
                                    End If
                                    _entity.AbschlussTermin = container.Reader.GetDateTime("AbschlussTermin")
                                Case "TICKETART"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TicketArt")) Then
                                        Continue For
                                    End If
                                    _entity.TicketArt = container.Reader.Item("TicketArt").ToString()
                                Case "TICKETTYP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TicketTyp")) Then
                                        Continue For
                                    End If
                                    _entity.TicketTyp = container.Reader.Item("TicketTyp").ToString()
                                Case "PARENTTICKET"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ParentTicket")) Then
                                        Continue For
                                    End If
                                    _entity.ParentTicket = container.Reader.Item("ParentTicket")
                                Case "ANZEIGENAB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AnzeigenAb")) Then
                                        Continue For
                                    End If
                                    _entity.AnzeigenAb = container.Reader.GetDateTime("AnzeigenAb")
                                Case "GEPLANTERZEITAUFWAND"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("GeplanterZeitaufwand")) Then
                                        Continue For
                                    End If
                                    _entity.GeplanterZeitaufwand = container.Reader.Item("GeplanterZeitaufwand")
                                Case "KUNDENSYSTEM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kundensystem")) Then
                                        Continue For
                                    End If
                                    _entity.Kundensystem = container.Reader.Item("Kundensystem").ToString()
                                Case "LOG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Log")) Then
                                        Continue For
                                    End If
                                    _entity.Log = container.Reader.Item("Log").ToString()
                                Case "BEARBEITUNGSTERMIN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BearbeitungsTermin")) Then
                                        Continue For
                                    End If
                                    _entity.BearbeitungsTermin = container.Reader.GetDateTime("BearbeitungsTermin")
                                Case "UPDATEJN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("UpdateJN")) Then
                                        Continue For
                                    End If
                                    _entity.UpdateJN = container.Reader.Item("UpdateJN")
                                Case "FREIGEGEBENJN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("FreigegebenJN")) Then
                                        Continue For
                                    End If
                                    _entity.FreigegebenJN = container.Reader.Item("FreigegebenJN")
                                Case "EINORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Einordnung")) Then
                                        Continue For
                                    End If
                                    ' The last token handled. A new column needs its own Case
                                    ' here, written in capitals, as well as its position in the
                                    ' "*" branch.
                                    _entity.Einordnung = container.Reader.Item("Einordnung")
                            End Select
                        Next
                    End If

                    ' Records which database each entity came from. This happens after the field
                    ' assignments, so it applies to both branches.
                    _entity.Database = Datenbank
                    ' Rows are added in the order the reader returns them. Without an ORDER BY in
                    ' WhereBediengung, that order is not fixed by this method.
                    _List.Add(_entity)
                Loop
            End If
        End Using

        ' The list holds only complete rows. If an exception occurs partway through, it
        ' propagates, and no partial list is returned.
        Return _List
    End Function

    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal. Backslashes are doubled first, then single
    ''' quotes. For example, it's becomes it''s, and C:\temp becomes C:\\temp. Doubling backslashes
    ''' first keeps the backslashes of the escaped text from being doubled a second time.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        ' Nothing is returned unchanged, and the & concatenation in Update then turns it into an
        ' empty string between the quotes.
        If value Is Nothing Then Return value
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Writes every persisted field of this instance as one SQL statement. An INSERT is used only
    ''' when no row with this Nummer exists and AnlegenWennNeu is True. In every other case an
    ''' UPDATE keyed on Nummer is used. When the row is missing and AnlegenWennNeu is False, that
    ''' UPDATE matches nothing. The result is converted from ExecuteNonQuery's return value.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim _Return As Boolean = False

        ' Checks for the current Nummer before it may be replaced below. With Nummer at -1, the
        ' check looks for a row whose Nummer is -1.
        Dim existigerTicket As Boolean = altatec.Database.MySql.existsRecord("ticket", "Nummer", Me.Nummer, Datenbank)

        Dim QueryString As String = String.Empty
        ' Not and And here are applied to Booleans, so this is a logical test. Both operands are
        ' always evaluated.
        If Not existigerTicket And AnlegenWennNeu Then
            ' -1 is the value left by the default constructor. Any other number is inserted as
            ' given, even if it was never issued by the counter.
            If Me.Nummer = -1 Then
                ' Takes the next counter value for the ticket table from Datenbank, or from a new
                ' Database instance when Datenbank is Nothing. Assigning through the property
                ' raises a PropertyChanged notification for Nummer. If the following INSERT fails,
                ' the instance keeps the new number anyway.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("ticket")
            End If
            ' The column list and the VALUES list must stay in the same order and contain the same
            ' 55 columns; TStamp is the only field left out. String values are single-quoted after
            ' EscapeSql, and dates are single-quoted after SqlDatum. Integer and Int64 values are
            ' written bare, and dblAnfahrten goes through SqlZahl. For example, Nummer 42 with FB
            ' set to it's gives the start 42, <ALTATECNummer>, 'it''s'.
            QueryString = "INSERT INTO ticket(" &
                "Nummer, ALTATECNummer, FB, ASP, EMail, Fax, TEL, Meldung, Loesung, Angelegt_Von, Angelegt_Am, Geaendert_Von, Geaendert_Am, Modul, Abgeschlossen, Status, Bearbeiter, ASPNummer, Betreff, Prio, Version, AnschreibenJN, AntwortJN, SonstigesJN01, SonstigesJN02, SonstigesJN03, SonstigesJN04, SonstigesJN05, Arbeitszeit, InterneBem, Pfad, Mobiltelefon, Bestellt_am, Termin_am, Abgeschlossen_VON, Abgeschlossen_AM, Express, UserID, AuftragsNummer, SelektionZurBerechnung, dblAnfahrten, ProjektNummer, Verantwortlicher, AbschlussTermin, TicketArt, TicketTyp, ParentTicket, AnzeigenAb, GeplanterZeitaufwand, Kundensystem, Log, BearbeitungsTermin, UpdateJN, FreigegebenJN, Einordnung" &
                ") " & "VALUES (" &
                Me.Nummer & ", " & Me.ALTATECNummer & ", '" & EscapeSql(Me.FB) & "', '" & EscapeSql(Me.ASP) & "', '" &
                EscapeSql(Me.EMail) & "', '" & EscapeSql(Me.Fax) & "', '" & EscapeSql(Me.TEL) & "', '" &
                EscapeSql(Me.Meldung) & "', '" & EscapeSql(Me.Loesung) & "', '" & EscapeSql(Me.Angelegt_Von) & "', '" &
                SqlDatum(Me.Angelegt_Am) & "', '" & EscapeSql(Me.Geaendert_Von) & "', '" & SqlDatum(Me.Geaendert_Am) & "', '" &
                EscapeSql(Me.Modul) & "', " & Me.Abgeschlossen & ", '" & EscapeSql(Me.Status) & "', '" &
                EscapeSql(Me.Bearbeiter) & "', " & Me.ASPNummer & ", '" & EscapeSql(Me.Betreff) & "', '" &
                EscapeSql(Me.Prio) & "', '" & EscapeSql(Me.Version) & "', '" & EscapeSql(Me.AnschreibenJN) & "', '" &
                EscapeSql(Me.AntwortJN) & "', " & Me.SonstigesJN01 & ", " & Me.SonstigesJN02 & ", " &
                Me.SonstigesJN03 & ", " & Me.SonstigesJN04 & ", " & Me.SonstigesJN05 & ", '" &
                EscapeSql(Me.Arbeitszeit) & "', '" & EscapeSql(Me.InterneBem) & "', '" & EscapeSql(Me.Pfad) & "', '" &
                EscapeSql(Me.Mobiltelefon) & "', '" & SqlDatum(Me.Bestellt_am) & "', '" & SqlDatum(Me.Termin_am) & "', '" &
                EscapeSql(Me.Abgeschlossen_VON) & "', '" & SqlDatum(Me.Abgeschlossen_AM) & "', " & Me.Express & ", " &
                Me.UserID & ", " & Me.AuftragsNummer & ", " & Me.SelektionZurBerechnung & ", " &
                SqlZahl(Me.dblAnfahrten) & ", '" & EscapeSql(Me.ProjektNummer) & "', '" & EscapeSql(Me.Verantwortlicher) & "', '" &
                SqlDatum(Me.AbschlussTermin) & "', '" & EscapeSql(Me.TicketArt) & "', '" & EscapeSql(Me.TicketTyp) & "', " &
                Me.ParentTicket & ", '" & SqlDatum(Me.AnzeigenAb) & "', " & Me.GeplanterZeitaufwand & ", '" &
                EscapeSql(Me.Kundensystem) & "', '" & EscapeSql(Me.Log) & "', '" & SqlDatum(Me.BearbeitungsTermin) & "', " &
                Me.UpdateJN & ", " & Me.FreigegebenJN & ", " & Me.Einordnung & ");"
        Else
            ' Rewrites every persisted column of the row whose Nummer matches, including Nummer
            ' itself with the same value, so the key does not change. As in the INSERT, TStamp is
            ' not written, and the rules for quoting and escaping are the same.
            QueryString = "UPDATE ticket SET " &
                "Nummer = " & Me.Nummer & ", " &
                "ALTATECNummer = " & Me.ALTATECNummer & ", " &
                "FB = '" & EscapeSql(Me.FB) & "', " &
                "ASP = '" & EscapeSql(Me.ASP) & "', " &
                "EMail = '" & EscapeSql(Me.EMail) & "', " &
                "Fax = '" & EscapeSql(Me.Fax) & "', " &
                "TEL = '" & EscapeSql(Me.TEL) & "', " &
                "Meldung = '" & EscapeSql(Me.Meldung) & "', " &
                "Loesung = '" & EscapeSql(Me.Loesung) & "', " &
                "Angelegt_Von = '" & EscapeSql(Me.Angelegt_Von) & "', " &
                "Angelegt_Am = '" & SqlDatum(Me.Angelegt_Am) & "', " &
                "Geaendert_Von = '" & EscapeSql(Me.Geaendert_Von) & "', " &
                "Geaendert_Am = '" & SqlDatum(Me.Geaendert_Am) & "', " &
                "Modul = '" & EscapeSql(Me.Modul) & "', " &
                "Abgeschlossen = " & Me.Abgeschlossen & ", " &
                "Status = '" & EscapeSql(Me.Status) & "', " &
                "Bearbeiter = '" & EscapeSql(Me.Bearbeiter) & "', " &
                "ASPNummer = " & Me.ASPNummer & ", " &
                "Betreff = '" & EscapeSql(Me.Betreff) & "', " &
                "Prio = '" & EscapeSql(Me.Prio) & "', " &
                "Version = '" & EscapeSql(Me.Version) & "', " &
                "AnschreibenJN = '" & EscapeSql(Me.AnschreibenJN) & "', " &
                "AntwortJN = '" & EscapeSql(Me.AntwortJN) & "', " &
                "SonstigesJN01 = " & Me.SonstigesJN01 & ", " &
                "SonstigesJN02 = " & Me.SonstigesJN02 & ", " &
                "SonstigesJN03 = " & Me.SonstigesJN03 & ", " &
                "SonstigesJN04 = " & Me.SonstigesJN04 & ", " &
                "SonstigesJN05 = " & Me.SonstigesJN05 & ", " &
                "Arbeitszeit = '" & EscapeSql(Me.Arbeitszeit) & "', " &
                "InterneBem = '" & EscapeSql(Me.InterneBem) & "', " &
                "Pfad = '" & EscapeSql(Me.Pfad) & "', " &
                "Mobiltelefon = '" & EscapeSql(Me.Mobiltelefon) & "', " &
                "Bestellt_am = '" & SqlDatum(Me.Bestellt_am) & "', " &
                "Termin_am = '" & SqlDatum(Me.Termin_am) & "', " &
                "Abgeschlossen_VON = '" & EscapeSql(Me.Abgeschlossen_VON) & "', " &
                "Abgeschlossen_AM = '" & SqlDatum(Me.Abgeschlossen_AM) & "', " &
                "Express = " & Me.Express & ", " &
                "UserID = " & Me.UserID & ", " &
                "AuftragsNummer = " & Me.AuftragsNummer & ", " &
                "SelektionZurBerechnung = " & Me.SelektionZurBerechnung & ", " &
                "dblAnfahrten = " & SqlZahl(Me.dblAnfahrten) & ", " &
                "ProjektNummer = '" & EscapeSql(Me.ProjektNummer) & "', " &
                "Verantwortlicher = '" & EscapeSql(Me.Verantwortlicher) & "', " &
                "AbschlussTermin = '" & SqlDatum(Me.AbschlussTermin) & "', " &
                "TicketArt = '" & EscapeSql(Me.TicketArt) & "', " &
                "TicketTyp = '" & EscapeSql(Me.TicketTyp) & "', " &
                "ParentTicket = " & Me.ParentTicket & ", " &
                "AnzeigenAb = '" & SqlDatum(Me.AnzeigenAb) & "', " &
                "GeplanterZeitaufwand = " & Me.GeplanterZeitaufwand & ", " &
                "Kundensystem = '" & EscapeSql(Me.Kundensystem) & "', " &
                "Log = '" & EscapeSql(Me.Log) & "', " &
                "BearbeitungsTermin = '" & SqlDatum(Me.BearbeitungsTermin) & "', " &
                "UpdateJN = " & Me.UpdateJN & ", " &
                "FreigegebenJN = " & Me.FreigegebenJN & ", " &
                "Einordnung = " & Me.Einordnung & " " &
                "WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' Convert.ToBoolean turns a numeric result of zero into False and any other number into
        ' True. An UPDATE that matches no row therefore gives False.
        _Return = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(QueryString, Datenbank))

        Return _Return
    End Function

    ''' <summary>
    ''' Deletes the row whose Nummer equals this instance's Nummer. It does not check first whether
    ''' the row exists, and the instance's own fields stay unchanged.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim _Return As Boolean = False

        ' Nummer is concatenated as a bare Int64, so no escaping is needed. A result of zero
        ' affected rows converts to False, and any other number converts to True.
        _Return = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM ticket WHERE Nummer = " & Me.Nummer, Datenbank))

        Return _Return
    End Function

#End Region

End Class
