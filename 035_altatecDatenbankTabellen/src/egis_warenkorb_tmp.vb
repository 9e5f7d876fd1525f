Imports System.Collections.ObjectModel

''' <summary>
''' Repräsentiert die Tabelle egis_warenkorb_tmp
''' </summary>
Public Class egis_warenkorb_tmp
inherits altatec.MVVM.EntitieBase

#Region "Felder, Konstruktoren, Get/set"
    ''' <summary>
    ''' Minus one marks an entry that has no key yet. Update replaces it with a value from the
    ''' table's counter before inserting, and the key is also what the existence check and the WHERE
    ''' clauses of Update and Delete match on.
    ''' </summary>
    Private _Nummer as long = -1
    Private _ALTATECNummer as long
    ''' <summary>
    ''' String fields start as Nothing. Update passes them through SqlText, and because
    ''' concatenating Nothing gives an empty string, an unset name is written as '' rather than as
    ''' SQL NULL.
    ''' </summary>
    Private _WarenkorbName as string
Private _DistributorName as string
    Private _DistributorNummer as string
    Private _PCSNummer as string
    Private _DistributorArtikelNummer as string
    Private _HerstellerArtikelNummer as string
    Private _EANCode as string
    ''' <summary>
    ''' Numeric fields default to 0. A row whose column is NULL leaves that 0 in place, because the
    ''' loader skips NULL columns instead of assigning them.
    ''' </summary>
    Private _Menge as Double
    ''' <summary>
    ''' As a Date value type this starts at the language's minimum date (1/1/0001). Update still
    ''' sends it through SqlDatum even if no value was ever loaded or assigned.
    ''' </summary>
    Private _MengeDateTime as Date
    Private _Preis as Double
    Private _PreisRSP as Double
    Private _PreisCurrency as string
    Private _PreisDateTime as Date
    Private _Kommentar as string
    ''' <summary>
    ''' Filled only when loading. Update leaves this column out of both its INSERT and its UPDATE,
    ''' so changing it on the object never reaches the table.
    ''' </summary>
    Private _TStamp as Date
    ''' <summary>
    ''' The loader converts this with CType to Long, so the database value must be convertible to a
    ''' 64-bit integer or the read throws.
    ''' </summary>
    Private _ArtikelNummerIntern as long

    ''' <summary>
    ''' Nummer von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property Nummer() As long
        Get
            return _Nummer
        End Get
        Set(value As long)
            _Nummer = value
' The name passed here must match the property name exactly, because data bindings listening
' through the base class's change notification compare it by string. The same pattern repeats in
' every setter below.
NotifyPropertyChanged("Nummer") 
        End Set
    End Property
    ''' <summary>
    ''' ALTATECNummer von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property ALTATECNummer() As long
        Get
            return _ALTATECNummer
        End Get
        Set(value As long)
            _ALTATECNummer = value
' Raised even when the new value equals the old one, because no comparison is made before
' notifying. The same holds for every other setter.
NotifyPropertyChanged("ALTATECNummer") 
        End Set
    End Property
    ''' <summary>
    ''' WarenkorbName von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property WarenkorbName() As string
        Get
            return _WarenkorbName
        End Get
        Set(value As string)
            _WarenkorbName = value
NotifyPropertyChanged("WarenkorbName") 
        End Set
    End Property
    ''' <summary>
    ''' DistributorName von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property DistributorName() As string
        Get
            return _DistributorName
        End Get
        Set(value As string)
            _DistributorName = value
NotifyPropertyChanged("DistributorName") 
        End Set
    End Property
    ''' <summary>
    ''' DistributorNummer von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property DistributorNummer() As string
        Get
            return _DistributorNummer
        End Get
        Set(value As string)
            _DistributorNummer = value
NotifyPropertyChanged("DistributorNummer") 
        End Set
    End Property
    ''' <summary>
    ''' PCSNummer von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property PCSNummer() As string
        Get
            return _PCSNummer
        End Get
        Set(value As string)
            _PCSNummer = value
NotifyPropertyChanged("PCSNummer") 
        End Set
    End Property
    ''' <summary>
    ''' DistributorArtikelNummer von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property DistributorArtikelNummer() As string
        Get
            return _DistributorArtikelNummer
        End Get
        Set(value As string)
            _DistributorArtikelNummer = value
NotifyPropertyChanged("DistributorArtikelNummer") 
        End Set
    End Property
    ''' <summary>
    ''' HerstellerArtikelNummer von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property HerstellerArtikelNummer() As string
        Get
            return _HerstellerArtikelNummer
        End Get
        Set(value As string)
            _HerstellerArtikelNummer = value
NotifyPropertyChanged("HerstellerArtikelNummer") 
        End Set
    End Property
    ''' <summary>
    ''' EANCode von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property EANCode() As string
        Get
            return _EANCode
        End Get
        Set(value As string)
            _EANCode = value
NotifyPropertyChanged("EANCode") 
        End Set
    End Property
    ''' <summary>
    ''' Menge von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property Menge() As Double
        Get
            return _Menge
        End Get
        Set(value As Double)
            _Menge = value
' Assigning this from the loader also fires a notification for each row read, since the loader
' goes through the property rather than the field.
NotifyPropertyChanged("Menge") 
        End Set
    End Property
    ''' <summary>
    ''' MengeDateTime von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property MengeDateTime() As Date
        Get
            return _MengeDateTime
        End Get
        Set(value As Date)
            _MengeDateTime = value
NotifyPropertyChanged("MengeDateTime") 
        End Set
    End Property
    ''' <summary>
    ''' Preis von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property Preis() As Double
        Get
            return _Preis
        End Get
        Set(value As Double)
            _Preis = value
NotifyPropertyChanged("Preis") 
        End Set
    End Property
    ''' <summary>
    ''' PreisRSP von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property PreisRSP() As Double
        Get
            return _PreisRSP
        End Get
        Set(value As Double)
            _PreisRSP = value
NotifyPropertyChanged("PreisRSP") 
        End Set
    End Property
    ''' <summary>
    ''' PreisCurrency von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property PreisCurrency() As string
        Get
            return _PreisCurrency
        End Get
        Set(value As string)
            _PreisCurrency = value
NotifyPropertyChanged("PreisCurrency") 
        End Set
    End Property
    ''' <summary>
    ''' PreisDateTime von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property PreisDateTime() As Date
        Get
            return _PreisDateTime
        End Get
        Set(value As Date)
            _PreisDateTime = value
NotifyPropertyChanged("PreisDateTime") 
        End Set
    End Property
    ''' <summary>
    ''' Kommentar von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property Kommentar() As string
        Get
            return _Kommentar
        End Get
        Set(value As string)
            _Kommentar = value
NotifyPropertyChanged("Kommentar") 
        End Set
    End Property
    ''' <summary>
    ''' TStamp von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property TStamp() As Date
        Get
            return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
NotifyPropertyChanged("TStamp") 
        End Set
    End Property
    ''' <summary>
    ''' ArtikelNummerIntern von tbl COMMENT INVALID
    ''' </summary>
    ''' <value>Die zu setzende Eigenschaft</value>
    ''' <returns>Gibt die Eigenschaft zurück</returns>
    Public Property ArtikelNummerIntern() As long
        Get
            return _ArtikelNummerIntern
        End Get
        Set(value As long)
            _ArtikelNummerIntern = value
NotifyPropertyChanged("ArtikelNummerIntern") 
        End Set
    End Property
#End Region 'Felder, Konstruktoren, Get/set

 ''' <summary>
 ''' Leaves every field at its default, so Nummer stays -1. The loader and new entries start from
 ''' here and are filled through the properties.
 ''' </summary>
 Sub New()

    End Sub

    ''' <summary>
    ''' Fills the fields directly instead of through the properties, so building an entry this way
    ''' raises no property-changed notifications. The argument order follows the table's column
    ''' order, with emisnummer landing in ALTATECNummer.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal warenkorbname As String, ByVal distributorname As String, ByVal distributornummer As String, ByVal pcsnummer As String, ByVal distributorartikelnummer As String, ByVal herstellerartikelnummer As String, ByVal eancode As String, ByVal menge As Double, ByVal mengedatetime As Date, ByVal preis As Double, ByVal preisrsp As Double, ByVal preiscurrency As String, ByVal preisdatetime As Date, ByVal kommentar As String, ByVal tstamp As Date, ByVal artikelnummerintern As Long)
        ' No check is made here. Passing -1 keeps the entry marked as new for Update, while any
        ' other number makes Update look for an existing row with that key.
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _WarenkorbName = warenkorbname
        _DistributorName = distributorname
        _DistributorNummer = distributornummer
        _PCSNummer = pcsnummer
        _DistributorArtikelNummer = distributorartikelnummer
        _HerstellerArtikelNummer = herstellerartikelnummer
        _EANCode = eancode
        _Menge = menge
        _MengeDateTime = mengedatetime
        _Preis = preis
        _PreisRSP = preisrsp
        _PreisCurrency = preiscurrency
        _PreisDateTime = preisdatetime
        _Kommentar = kommentar
        _TStamp = tstamp
        _ArtikelNummerIntern = artikelnummerintern

     End Sub

    ''' <summary>
    ''' Selektiert Werte aus der Datebank und gibt diese als "egis_warenkorb_tmp" List zurück
    ''' </summary>
    ''' <param name="sFelder">Die anzuzeigenden Felder aus der Tabelle (ohne Tabellen- bzw Klassenname!)</param>
    ''' <param name="WhereBediengung">Die Bediengung zum Filtern der Daten ohne "WHERE WhereBediengung"</param>
    ''' <returns>ObservableCollection(Of egis_warenkorb_tmp)Object</returns>
    ''' <remarks>Bei der Bedienung bitte QuotedStr() benützen!</remarks>
     Public Function Getegis_warenkorb_tmp(ByVal sFelder As String, Byval WhereBediengung As string, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of egis_warenkorb_tmp)
        ' Created up front so that a query with no rows still returns an empty collection, never
        ' Nothing.
        Dim Liste As New ObservableCollection(Of egis_warenkorb_tmp)

        ' Runs on every call, before any SQL is built or executed.
        Call altatecClient.Init(Nothing)

        Dim SQLAbfrage As String = String.Empty
        ' Column names are uppercased and stripped of the table prefix only for matching. For
        ' example, "egis_warenkorb_tmp.Nummer, Menge" becomes {"NUMMER", " MENGE"}, and the
        ' leading space is trimmed in the loop. The original sFelder text still goes into the SQL
        ' unchanged.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("EGIS_WARENKORB_TMP.", ""), ",")


        ' A literal "*" selects every column and later switches the reader to fixed column
        ' positions. Any other text is treated as a comma-separated column list.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLAbfrage = "SELECT * FROM egis_warenkorb_tmp;"
            Else
                ' The condition is inserted verbatim after WHERE, so any values inside it must
                ' already be quoted and escaped by the caller.
                SQLAbfrage = String.Format("SELECT * FROM egis_warenkorb_tmp WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLAbfrage = String.Format("SELECT {0} FROM egis_warenkorb_tmp;", sFelder)
            Else
                SQLAbfrage = String.Format("SELECT {0} FROM egis_warenkorb_tmp WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The query that actually runs is the one built here from sFelder as given. For sFelder =
        ' "*" this yields the same text as the branch above, "SELECT * FROM egis_warenkorb_tmp;".
        If WhereBediengung = String.Empty Then
            SQLAbfrage = String.Format("SELECT {0} FROM egis_warenkorb_tmp;", sFelder)
        Else
            SQLAbfrage = String.Format("SELECT {0} FROM egis_warenkorb_tmp WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container and its reader when the loop ends or an exception
        ' escapes, so the connection is not held after the method returns.
        Using Verb As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLAbfrage, Datenbank)
            ' With no matching rows the loop is skipped and the empty Liste is returned.
            If Verb.Reader.HasRows Then
                Do While Verb.Reader.Read      'Datensätze auslesen bis Ende

                    ' A fresh entry per row starts with Nummer -1 and default values, so columns
                    ' that are not selected or are NULL keep those defaults.
                    Dim Eintrag As New egis_warenkorb_tmp

                    ' The fixed positions 0 to 17 are only valid when the table's physical column
                    ' order matches the order listed here. The NULL check uses the position while
                    ' the value is read by name, so a reordered table would test one column and
                    ' read another.
                    If sFelder = "*" Then
                       If Not Verb.Reader.IsDBNull(0) Then Eintrag.Nummer = CType(Verb.Reader("Nummer"), Long)
                       If Not Verb.Reader.IsDBNull(1) Then Eintrag.ALTATECNummer = CType(Verb.Reader("ALTATECNummer"), Long)
                       If Not Verb.Reader.IsDBNull(2) Then Eintrag.WarenkorbName = Verb.Reader("WarenkorbName").ToString
                       If Not Verb.Reader.IsDBNull(3) Then Eintrag.DistributorName = Verb.Reader("DistributorName").ToString
                       If Not Verb.Reader.IsDBNull(4) Then Eintrag.DistributorNummer = Verb.Reader("DistributorNummer").ToString
                       If Not Verb.Reader.IsDBNull(5) Then Eintrag.PCSNummer = Verb.Reader("PCSNummer").ToString
                       If Not Verb.Reader.IsDBNull(6) Then Eintrag.DistributorArtikelNummer = Verb.Reader("DistributorArtikelNummer").ToString
                       If Not Verb.Reader.IsDBNull(7) Then Eintrag.HerstellerArtikelNummer = Verb.Reader("HerstellerArtikelNummer").ToString
                       If Not Verb.Reader.IsDBNull(8) Then Eintrag.EANCode = Verb.Reader("EANCode").ToString
                       If Not Verb.Reader.IsDBNull(9) Then Eintrag.Menge = CType(Verb.Reader("Menge"), Double)
                       ' GetDateTime with a column name assumes the reader in the altatec
                       ' container offers a name-based overload. The value goes through the
                       ' property, so the change notification fires.
                       If Not Verb.Reader.IsDBNull(10) Then Eintrag.MengeDateTime = Verb.Reader.GetDateTime("MengeDateTime")
                       If Not Verb.Reader.IsDBNull(11) Then Eintrag.Preis = CType(Verb.Reader("Preis"), Double)
                       If Not Verb.Reader.IsDBNull(12) Then Eintrag.PreisRSP = CType(Verb.Reader("PreisRSP"), Double)
                       If Not Verb.Reader.IsDBNull(13) Then Eintrag.PreisCurrency = Verb.Reader("PreisCurrency").ToString
                       If Not Verb.Reader.IsDBNull(14) Then Eintrag.PreisDateTime = Verb.Reader.GetDateTime("PreisDateTime")
                       If Not Verb.Reader.IsDBNull(15) Then Eintrag.Kommentar = Verb.Reader("Kommentar").ToString
                       If Not Verb.Reader.IsDBNull(16) Then Eintrag.TStamp = Verb.Reader.GetDateTime("TStamp")
                       If Not Verb.Reader.IsDBNull(17) Then Eintrag.ArtikelNummerIntern = CType(Verb.Reader("ArtikelNummerIntern"), Long)
                    Else
                        ' Fields are filled in the order the caller listed them. Listing a column
                        ' twice simply assigns it twice with the same value.
                        For Each sFeldName As String In Felder
                           sFeldName = sFeldName.Trim
                              ' Because Felder was uppercased, the caller may write column names
                              ' in any case. A name matching no Case, for example a misspelled one
                              ' or an SQL expression, is ignored and its property keeps its
                              ' default.
                              Select case sFeldName      'Feldnamen mit Großbuchstaben vergleichen
                                 Case "NUMMER"
                                    ' GetOrdinal looks the column up by name in the result set.
                                    ' This requires the selected column to carry exactly this
                                    ' name, so an alias such as "Nummer AS N" would fail the
                                    ' lookup.
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("Nummer")) Then Eintrag.Nummer = CType(Verb.Reader("Nummer"), Long)
                                 ' Either spelling of the requested name fills ALTATECNummer. In
                                 ' both cases the value is read from the result column named
                                 ' ALTATECNummer.
                                 Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("ALTATECNummer")) Then Eintrag.ALTATECNummer = CType(Verb.Reader("ALTATECNummer"), Long)
                                 Case "WARENKORBNAME"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("WarenkorbName")) Then Eintrag.WarenkorbName = Verb.Reader("WarenkorbName").ToString
                                 Case "DISTRIBUTORNAME"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("DistributorName")) Then Eintrag.DistributorName = Verb.Reader("DistributorName").ToString
                                 Case "DISTRIBUTORNUMMER"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("DistributorNummer")) Then Eintrag.DistributorNummer = Verb.Reader("DistributorNummer").ToString
                                 Case "PCSNUMMER"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("PCSNummer")) Then Eintrag.PCSNummer = Verb.Reader("PCSNummer").ToString
                                 Case "DISTRIBUTORARTIKELNUMMER"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("DistributorArtikelNummer")) Then Eintrag.DistributorArtikelNummer = Verb.Reader("DistributorArtikelNummer").ToString
                                 Case "HERSTELLERARTIKELNUMMER"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("HerstellerArtikelNummer")) Then Eintrag.HerstellerArtikelNummer = Verb.Reader("HerstellerArtikelNummer").ToString
                                 Case "EANCODE"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("EANCode")) Then Eintrag.EANCode = Verb.Reader("EANCode").ToString
                                 Case "MENGE"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("Menge")) Then Eintrag.Menge = CType(Verb.Reader("Menge"), Double)
                                 Case "MENGEDATETIME"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("MengeDateTime")) Then Eintrag.MengeDateTime = Verb.Reader.GetDateTime("MengeDateTime")
                                 Case "PREIS"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("Preis")) Then Eintrag.Preis = CType(Verb.Reader("Preis"), Double)
                                 Case "PREISRSP"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("PreisRSP")) Then Eintrag.PreisRSP = CType(Verb.Reader("PreisRSP"), Double)
                                 Case "PREISCURRENCY"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("PreisCurrency")) Then Eintrag.PreisCurrency = Verb.Reader("PreisCurrency").ToString
                                 Case "PREISDATETIME"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("PreisDateTime")) Then Eintrag.PreisDateTime = Verb.Reader.GetDateTime("PreisDateTime")
                                 Case "KOMMENTAR"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("Kommentar")) Then Eintrag.Kommentar = Verb.Reader("Kommentar").ToString
                                 Case "TSTAMP"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("TStamp")) Then Eintrag.TStamp = Verb.Reader.GetDateTime("TStamp")
                                 Case "ARTIKELNUMMERINTERN"
                                    If Not Verb.Reader.IsDBNull(Verb.Reader.GetOrdinal("ArtikelNummerIntern")) Then Eintrag.ArtikelNummerIntern = CType(Verb.Reader("ArtikelNummerIntern"), Long)
                          End Select
                       Next
                    End If

                    ' Each entry remembers the database it was read from, so later calls on it can
                    ' reuse that connection information.
                    Eintrag.Database = Datenbank

                    Liste.Add(Eintrag)
                Loop
            End If
        End Using

        Return Liste
     End Function

    ''' <summary>
    ''' Schreibt den Eintrag in die Tabelle egis_warenkorb_tmp (Insert oder Update)
    ''' </summary>
    ''' <param name="AnlegenWennNeu">True, prüft ob er existiert, falls nicht vorhanden, Insert selbst wir valide Daten vorhanden sind</param>
public function Update (ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) as boolean

        ' The existence check looks only at Nummer, so it decides between INSERT and UPDATE. An
        ' entry still at -1 is checked against the key -1.
        Dim ExistRecord As Boolean = altatec.Database.MySql.existsRecord("egis_warenkorb_tmp", "Nummer", Me.Nummer, Datenbank) 
        Dim SQL As String = string.empty            'Transaktions-SQL aufzeichnen

        ' Inserting requires both a missing row and AnlegenWennNeu = True. A missing row with
        ' AnlegenWennNeu = False falls through to the UPDATE branch, whose WHERE Nummer matches
        ' nothing, and the method then returns False.
        If Not ExistRecord And AnlegenWennNeu Then                    'Insert der Werte
            ' Only an unassigned key is replaced. The counter comes from the given database, or
            ' from a newly created Database when Datenbank is Nothing. Setting it through the
            ' property raises a notification, and the new key stays on the object for later
            ' updates.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("egis_warenkorb_tmp")
            ' Text columns are wrapped in single quotes after escaping, while numbers, the two IDs
            ' and the two dates go through their own formatters. TStamp is not part of the column
            ' list.
            SQL &= "INSERT INTO egis_warenkorb_tmp(Nummer, ALTATECNummer, WarenkorbName, DistributorName, DistributorNummer, PCSNummer, DistributorArtikelNummer, HerstellerArtikelNummer, EANCode, Menge, MengeDateTime, Preis, PreisRSP, PreisCurrency, PreisDateTime, Kommentar, ArtikelNummerIntern) " & 
                            "VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(WarenkorbName) & "', '" & SqlText(DistributorName) & "', '" & SqlText(DistributorNummer) & "', '" & SqlText(PCSNummer) & "', '" & SqlText(DistributorArtikelNummer) & "', '" & SqlText(HerstellerArtikelNummer) & "', '" & SqlText(EANCode) & "', " & SqlZahl(Menge) & ", '" & SqlDatum(MengeDateTime) & "', " & SqlZahl(Preis) & ", " & SqlZahl(PreisRSP) & ", '" & SqlText(PreisCurrency) & "', '" & SqlDatum(PreisDateTime) & "', '" & SqlText(Kommentar) & "', " & ArtikelNummerIntern & ");"
        Else                                        'Update der Werte
' Every column except TStamp is overwritten from the object's current values, including Nummer
' itself with the same value it is matched on, so a partially loaded entry writes its defaults
' over the stored data.
SQL &= "UPDATE egis_warenkorb_tmp SET Nummer = " &Nummer & ", ALTATECNummer = " &ALTATECNummer & ", WarenkorbName = '" &SqlText(WarenkorbName) & "', DistributorName = '" &SqlText(DistributorName) & "', DistributorNummer = '" &SqlText(DistributorNummer) & "', PCSNummer = '" &SqlText(PCSNummer) & "', DistributorArtikelNummer = '" &SqlText(DistributorArtikelNummer) & "', HerstellerArtikelNummer = '" &SqlText(HerstellerArtikelNummer) & "', EANCode = '" &SqlText(EANCode) & "', Menge = " &SqlZahl(Menge) & ", MengeDateTime = '" &SqlDatum(MengeDateTime) & "', Preis = " &SqlZahl(Preis) & ", PreisRSP = " &SqlZahl(PreisRSP) & ", PreisCurrency = '" &SqlText(PreisCurrency) & "', PreisDateTime = '" &SqlDatum(PreisDateTime) & "', Kommentar = '" &SqlText(Kommentar) & "', ArtikelNummerIntern = " &ArtikelNummerIntern & " WHERE Nummer = " &Nummer & ";"
         End If

        ' The numeric result is turned into a Boolean: any nonzero count gives True and 0 gives
        ' False. For example, an UPDATE that changes one row returns True, while an UPDATE
        ' matching no row returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End function

    ''' <summary>
    ''' Maskiert einen Textwert für die Verwendung innerhalb von Hochkommas im SQL
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        ' Nothing is passed through unchanged, because EscapeString is not called with it. When
        ' concatenated into the SQL it becomes an empty string between the quotes.
        If Wert Is Nothing Then Return Wert
        ' Escapes characters such as quotes and backslashes so the value cannot end the
        ' surrounding single-quoted literal. The caller still has to add the quotes.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Löscht den Eintrag aus der Datenbank
    ''' </summary>
    ''' <returns>Ergebnis der Ausführung als Boolean</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by key alone and returns True when the server reports at least one affected row.
        ' The object itself keeps its values, including Nummer, after the row is gone.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM egis_warenkorb_tmp WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
