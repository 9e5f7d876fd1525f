Imports altatec.Database
Imports altatec.Database.MySql
Imports altatec.MVVM

''' <summary>
''' Maps one row of the wkauftragkopf table onto an observable entity and reads, writes and deletes
''' such rows through a Database connection. Each property setter stores its backing field and then
''' raises a change notification through the inherited NotifyPropertyChanged, so both loading and
''' editing notify bound listeners. Getwkauftragkopf builds a SELECT from a field list and a filter,
''' walks the reader and returns a fresh entity for every row rather than filling the instance it is
''' called on. Update chooses between INSERT and UPDATE by checking whether the current Nummer
''' already exists, and Delete removes the row by Nummer. Nummer starts at -1, which Update reads as
''' "no number yet" and replaces with a newly drawn one before inserting.
''' </summary>
Public Class wkauftragkopf
    Inherits EntitieBase
    ''' <summary>
    ''' Used by the loader for every row; all fields keep their defaults (Nummer -1, numbers 0,
    ''' strings Nothing, dates the default Date) until columns are assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Fills the backing fields directly instead of going through the properties, so no change
    ''' notifications are raised during construction; the second argument, emisnummer, lands in the
    ''' second number property.
    ''' </summary>
    Public Sub New(nummer As Long, emisnummer As Long, aspnummer As Long, lieferbedingungen As String, lieferart As String, zahlungsbedingungen As String, auftragstext As String, versandkosten As Double, intervall As Long, fb As String, letzterdruck As String, faelligjn As String, mandant As String, tstamp As Date, stschl As Long, mwst As Double, rabatt1 As Long, rabatt2 As Long, rabatt3 As Long, rabatt4 As Long, kundenbestellnummer As String, bestelldatumkunde As Date, ihrenachricht As String, liefertag As Date, lieferwoche As String, bearbeiter As String, vertreter As String, projektnummer As String, liefadresse As String, liefanrede As String, rechadresse As String, rechanrede As String, adresse As String, anrede As String, ihrzeichen As String)
        MyBase.New()
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _ASPNummer = aspnummer
        _Lieferbedingungen = lieferbedingungen
        _Lieferart = lieferart
        _Zahlungsbedingungen = zahlungsbedingungen
        _Auftragstext = auftragstext
        _Versandkosten = versandkosten
        _Intervall = intervall
        _FB = fb
        _LetzterDruck = letzterdruck
        _FaelligJN = faelligjn
        _Mandant = mandant
        ' The timestamp is taken as given here, but Update never writes it back, so only a loaded
        ' or constructed value is ever held in memory.
        _TStamp = tstamp
        _StSchl = stschl
        _MwSt = mwst
        _Rabatt1 = rabatt1
        _Rabatt2 = rabatt2
        _Rabatt3 = rabatt3
        _Rabatt4 = rabatt4
        _Kundenbestellnummer = kundenbestellnummer
        _BestellDatumKunde = bestelldatumkunde
        _IhreNachricht = ihrenachricht
        _Liefertag = liefertag
        _Lieferwoche = lieferwoche
        _Bearbeiter = bearbeiter
        _Vertreter = vertreter
        _Projektnummer = projektnummer
        _LiefAdresse = liefadresse
        _LiefAnrede = liefanrede
        _RechAdresse = rechadresse
        _RechAnrede = rechanrede
        _Adresse = adresse
        _Anrede = anrede
        _IhrZeichen = ihrzeichen
    End Sub
    ''' <summary>
    ''' -1 marks an entity without a stored number; Update draws a new one from the counter only
    ''' when it still sees -1 while inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The notification fires on every assignment, even when the value is unchanged,
            ' including each column the loader copies in.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _ALTATECNummer As Long
    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Private _ASPNummer As Long
    Public Property ASPNummer As Long
        Get
            Return _ASPNummer
        End Get
        Set(ByVal value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    Private _Lieferbedingungen As String
    Public Property Lieferbedingungen As String
        Get
            Return _Lieferbedingungen
        End Get
        Set(ByVal value As String)
            _Lieferbedingungen = value
            NotifyPropertyChanged("Lieferbedingungen")
        End Set
    End Property
    Private _Lieferart As String
    Public Property Lieferart As String
        Get
            Return _Lieferart
        End Get
        Set(ByVal value As String)
            _Lieferart = value
            NotifyPropertyChanged("Lieferart")
        End Set
    End Property
    Private _Zahlungsbedingungen As String
    Public Property Zahlungsbedingungen As String
        Get
            Return _Zahlungsbedingungen
        End Get
        Set(ByVal value As String)
            _Zahlungsbedingungen = value
            NotifyPropertyChanged("Zahlungsbedingungen")
        End Set
    End Property
    Private _Auftragstext As String
    Public Property Auftragstext As String
        Get
            Return _Auftragstext
        End Get
        Set(ByVal value As String)
            _Auftragstext = value
            NotifyPropertyChanged("Auftragstext")
        End Set
    End Property
    ''' <summary>
    ''' Held as Double and written through SqlZahl, unlike the Long fields, which are concatenated
    ''' into the SQL text as they are.
    ''' </summary>
    Private _Versandkosten As Double
    Public Property Versandkosten As Double
        Get
            Return _Versandkosten
        End Get
        Set(ByVal value As Double)
            _Versandkosten = value
            NotifyPropertyChanged("Versandkosten")
        End Set
    End Property
    Private _Intervall As Long
    Public Property Intervall As Long
        Get
            Return _Intervall
        End Get
        Set(ByVal value As Long)
            _Intervall = value
            NotifyPropertyChanged("Intervall")
        End Set
    End Property
    Private _FB As String
    Public Property FB As String
        Get
            Return _FB
        End Get
        Set(ByVal value As String)
            _FB = value
            NotifyPropertyChanged("FB")
        End Set
    End Property
    Private _LetzterDruck As String
    Public Property LetzterDruck As String
        Get
            Return _LetzterDruck
        End Get
        Set(ByVal value As String)
            _LetzterDruck = value
            NotifyPropertyChanged("LetzterDruck")
        End Set
    End Property
    Private _FaelligJN As String
    Public Property FaelligJN As String
        Get
            Return _FaelligJN
        End Get
        Set(ByVal value As String)
            _FaelligJN = value
            NotifyPropertyChanged("FaelligJN")
        End Set
    End Property
    Private _Mandant As String
    Public Property Mandant As String
        Get
            Return _Mandant
        End Get
        Set(ByVal value As String)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property
    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Private _StSchl As Long
    Public Property StSchl As Long
        Get
            Return _StSchl
        End Get
        Set(ByVal value As Long)
            _StSchl = value
            NotifyPropertyChanged("StSchl")
        End Set
    End Property
    Private _MwSt As Double
    Public Property MwSt As Double
        Get
            Return _MwSt
        End Get
        Set(ByVal value As Double)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property
    ''' <summary>
    ''' The four discounts are whole numbers (Long); a fractional value from the database is
    ''' converted on assignment in the loader.
    ''' </summary>
    Private _Rabatt1 As Long
    Public Property Rabatt1 As Long
        Get
            Return _Rabatt1
        End Get
        Set(ByVal value As Long)
            _Rabatt1 = value
            NotifyPropertyChanged("Rabatt1")
        End Set
    End Property
    Private _Rabatt2 As Long
    Public Property Rabatt2 As Long
        Get
            Return _Rabatt2
        End Get
        Set(ByVal value As Long)
            _Rabatt2 = value
            NotifyPropertyChanged("Rabatt2")
        End Set
    End Property
    Private _Rabatt3 As Long
    Public Property Rabatt3 As Long
        Get
            Return _Rabatt3
        End Get
        Set(ByVal value As Long)
            _Rabatt3 = value
            NotifyPropertyChanged("Rabatt3")
        End Set
    End Property
    Private _Rabatt4 As Long
    Public Property Rabatt4 As Long
        Get
            Return _Rabatt4
        End Get
        Set(ByVal value As Long)
            _Rabatt4 = value
            NotifyPropertyChanged("Rabatt4")
        End Set
    End Property
    Private _Kundenbestellnummer As String
    Public Property Kundenbestellnummer As String
        Get
            Return _Kundenbestellnummer
        End Get
        Set(ByVal value As String)
            _Kundenbestellnummer = value
            NotifyPropertyChanged("Kundenbestellnummer")
        End Set
    End Property
    Private _BestellDatumKunde As Date
    Public Property BestellDatumKunde As Date
        Get
            Return _BestellDatumKunde
        End Get
        Set(ByVal value As Date)
            _BestellDatumKunde = value
            NotifyPropertyChanged("BestellDatumKunde")
        End Set
    End Property
    Private _IhreNachricht As String
    Public Property IhreNachricht As String
        Get
            Return _IhreNachricht
        End Get
        Set(ByVal value As String)
            _IhreNachricht = value
            NotifyPropertyChanged("IhreNachricht")
        End Set
    End Property
    Private _Liefertag As Date
    Public Property Liefertag As Date
        Get
            Return _Liefertag
        End Get
        Set(ByVal value As Date)
            _Liefertag = value
            NotifyPropertyChanged("Liefertag")
        End Set
    End Property
    Private _Lieferwoche As String
    Public Property Lieferwoche As String
        Get
            Return _Lieferwoche
        End Get
        Set(ByVal value As String)
            _Lieferwoche = value
            NotifyPropertyChanged("Lieferwoche")
        End Set
    End Property
    Private _Bearbeiter As String
    Public Property Bearbeiter As String
        Get
            Return _Bearbeiter
        End Get
        Set(ByVal value As String)
            _Bearbeiter = value
            NotifyPropertyChanged("Bearbeiter")
        End Set
    End Property
    Private _Vertreter As String
    Public Property Vertreter As String
        Get
            Return _Vertreter
        End Get
        Set(ByVal value As String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
    End Property
    Private _Projektnummer As String
    Public Property Projektnummer As String
        Get
            Return _Projektnummer
        End Get
        Set(ByVal value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property
    Private _LiefAdresse As String
    Public Property LiefAdresse As String
        Get
            Return _LiefAdresse
        End Get
        Set(ByVal value As String)
            _LiefAdresse = value
            NotifyPropertyChanged("LiefAdresse")
        End Set
    End Property
    Private _LiefAnrede As String
    Public Property LiefAnrede As String
        Get
            Return _LiefAnrede
        End Get
        Set(ByVal value As String)
            _LiefAnrede = value
            NotifyPropertyChanged("LiefAnrede")
        End Set
    End Property
    Private _RechAdresse As String
    Public Property RechAdresse As String
        Get
            Return _RechAdresse
        End Get
        Set(ByVal value As String)
            _RechAdresse = value
            NotifyPropertyChanged("RechAdresse")
        End Set
    End Property
    Private _RechAnrede As String
    Public Property RechAnrede As String
        Get
            Return _RechAnrede
        End Get
        Set(ByVal value As String)
            _RechAnrede = value
            NotifyPropertyChanged("RechAnrede")
        End Set
    End Property
    Private _Adresse As String
    Public Property Adresse As String
        Get
            Return _Adresse
        End Get
        Set(ByVal value As String)
            _Adresse = value
            NotifyPropertyChanged("Adresse")
        End Set
    End Property
    Private _Anrede As String
    Public Property Anrede As String
        Get
            Return _Anrede
        End Get
        Set(ByVal value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property
    Private _IhrZeichen As String
    Public Property IhrZeichen As String
        Get
            Return _IhrZeichen
        End Get
        Set(ByVal value As String)
            _IhrZeichen = value
            NotifyPropertyChanged("IhrZeichen")
        End Set
    End Property
    ''' <summary>
    ''' Returns one new entity per result row, in reader order; an empty result gives an empty
    ''' collection, not Nothing. sFelder is either "*" or a comma-separated column list, and
    ''' WhereBediengung is raw SQL placed after WHERE, or empty for all rows.
    ''' </summary>
    Public Function Getwkauftragkopf(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of wkauftragkopf)

        ' The collection is created up front so the method returns it even when the query yields
        ' no rows.
        Dim lwkauftragkopf As New ObjectModel.ObservableCollection(Of wkauftragkopf)
        altatecClient.Init(Nothing)
        Dim SQL = String.Empty

        ' Normalises the field list for the Select Case below: upper-casing first makes the table
        ' prefix match in any letter case. For "wkauftragkopf.Nummer, Mandant" this gives "NUMMER,
        ' MANDANT" and then the items "NUMMER" and " MANDANT"; the leading space is removed later
        ' by Trim. sFelder must not be Nothing, since ToUpper is called on it.
        Dim Felder() As String = Split(sFelder.ToUpper().Replace("WKAUFTRAGKOPF.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM wkauftragkopf;"
            Else
                SQL = String.Format("SELECT * FROM wkauftragkopf WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM wkauftragkopf;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM wkauftragkopf WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This statement is what GetContainer receives. sFelder goes in as passed, table prefix
        ' included, and the filter is pasted in verbatim, so it must be valid SQL for this table.
        ' In Visual Basic a Nothing filter also compares equal to String.Empty here and so selects
        ' every row. Example: "Nummer, Mandant" with an empty filter gives SELECT Nummer, Mandant
        ' FROM wkauftragkopf;.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM wkauftragkopf;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM wkauftragkopf WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container, and with it the reader, when the loop finishes
        ' or a read throws, so the connection work is released on both paths.
        Using container = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If container.Reader.HasRows Then

                While container.Reader.Read
                    ' A new entity per row, so rows never share state; columns that are NULL or
                    ' not selected keep the defaults from the parameterless constructor.
                    Dim loadrec3 As New wkauftragkopf
                    ' Only the exact string "*" selects the positional path; any other value is
                    ' treated as a field list.
                    If sFelder = "*" Then
                        ' NULL checks here use fixed ordinals 0 to 34 while the values are read by
                        ' name, so this path assumes the table's columns are in exactly this
                        ' order; if the order changes, a NULL test may check a different column
                        ' than the one being read. The Object from Item is converted implicitly to
                        ' the property type on assignment.
                        If Not container.Reader.IsDBNull(0) Then loadrec3.Nummer = container.Reader.Item("Nummer")
                        If Not container.Reader.IsDBNull(1) Then loadrec3.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                        If Not container.Reader.IsDBNull(2) Then loadrec3.ASPNummer = container.Reader.Item("ASPNummer")
                        If Not container.Reader.IsDBNull(3) Then loadrec3.Lieferbedingungen = container.Reader.Item("Lieferbedingungen").ToString()
                        If Not container.Reader.IsDBNull(4) Then loadrec3.Lieferart = container.Reader.Item("Lieferart").ToString()
                        If Not container.Reader.IsDBNull(5) Then loadrec3.Zahlungsbedingungen = container.Reader.Item("Zahlungsbedingungen").ToString()
                        If Not container.Reader.IsDBNull(6) Then loadrec3.Auftragstext = container.Reader.Item("Auftragstext").ToString()
                        If Not container.Reader.IsDBNull(7) Then loadrec3.Versandkosten = container.Reader.Item("Versandkosten")
                        If Not container.Reader.IsDBNull(8) Then loadrec3.Intervall = container.Reader.Item("Intervall")
                        If Not container.Reader.IsDBNull(9) Then loadrec3.FB = container.Reader.Item("FB").ToString()
                        If Not container.Reader.IsDBNull(10) Then loadrec3.LetzterDruck = container.Reader.Item("LetzterDruck").ToString()
                        If Not container.Reader.IsDBNull(11) Then loadrec3.FaelligJN = container.Reader.Item("FaelligJN").ToString()
                        If Not container.Reader.IsDBNull(12) Then loadrec3.Mandant = container.Reader.Item("Mandant").ToString()
                        ' Date columns are read with GetDateTime by name instead of Item, giving a
                        ' DateTime directly for the Date property.
                        If Not container.Reader.IsDBNull(13) Then loadrec3.TStamp = container.Reader.GetDateTime("TStamp")
                        If Not container.Reader.IsDBNull(14) Then loadrec3.StSchl = container.Reader.Item("StSchl")
                        If Not container.Reader.IsDBNull(15) Then loadrec3.MwSt = container.Reader.Item("MwSt")
                        If Not container.Reader.IsDBNull(16) Then loadrec3.Rabatt1 = container.Reader.Item("Rabatt1")
                        If Not container.Reader.IsDBNull(17) Then loadrec3.Rabatt2 = container.Reader.Item("Rabatt2")
                        If Not container.Reader.IsDBNull(18) Then loadrec3.Rabatt3 = container.Reader.Item("Rabatt3")
                        If Not container.Reader.IsDBNull(19) Then loadrec3.Rabatt4 = container.Reader.Item("Rabatt4")
                        If Not container.Reader.IsDBNull(20) Then loadrec3.Kundenbestellnummer = container.Reader.Item("Kundenbestellnummer").ToString()
                        If Not container.Reader.IsDBNull(21) Then loadrec3.BestellDatumKunde = container.Reader.GetDateTime("BestellDatumKunde")
                        If Not container.Reader.IsDBNull(22) Then loadrec3.IhreNachricht = container.Reader.Item("IhreNachricht").ToString()
                        If Not container.Reader.IsDBNull(23) Then loadrec3.Liefertag = container.Reader.GetDateTime("Liefertag")
                        If Not container.Reader.IsDBNull(24) Then loadrec3.Lieferwoche = container.Reader.Item("Lieferwoche").ToString()
                        If Not container.Reader.IsDBNull(25) Then loadrec3.Bearbeiter = container.Reader.Item("Bearbeiter").ToString()
                        If Not container.Reader.IsDBNull(26) Then loadrec3.Vertreter = container.Reader.Item("Vertreter").ToString()
                        If Not container.Reader.IsDBNull(27) Then loadrec3.Projektnummer = container.Reader.Item("Projektnummer").ToString()
                        If Not container.Reader.IsDBNull(28) Then loadrec3.LiefAdresse = container.Reader.Item("LiefAdresse").ToString()
                        If Not container.Reader.IsDBNull(29) Then loadrec3.LiefAnrede = container.Reader.Item("LiefAnrede").ToString()
                        If Not container.Reader.IsDBNull(30) Then loadrec3.RechAdresse = container.Reader.Item("RechAdresse").ToString()
                        If Not container.Reader.IsDBNull(31) Then loadrec3.RechAnrede = container.Reader.Item("RechAnrede").ToString()
                        If Not container.Reader.IsDBNull(32) Then loadrec3.Adresse = container.Reader.Item("Adresse").ToString()
                        If Not container.Reader.IsDBNull(33) Then loadrec3.Anrede = container.Reader.Item("Anrede").ToString()
                        If Not container.Reader.IsDBNull(34) Then loadrec3.IhrZeichen = container.Reader.Item("IhrZeichen").ToString()
                    Else
                        ' Each listed name is matched against the known columns; names that match
                        ' no Case are skipped, so extra or unknown fields leave the entity
                        ' unchanged.
                        For Each f In Felder
                            ' Trim strips spaces left by the comma split, and the Case labels are
                            ' upper case because the list was upper-cased in the step that builds
                            ' Felder.
                            Select Case f.Trim()
                                ' Here the ordinal is looked up by name for each field, so the
                                ' select-list order does not matter, but the named column must be
                                ' present in the result for GetOrdinal to find it.
                                Case "NUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then loadrec3.Nummer = container.Reader.Item("Nummer")
                                ' Two field names map to the same property here, so a caller may
                                ' list either spelling, both reading the same column of the
                                ' result.
                                Case "EMISNUMMER", "ALTATECNUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then loadrec3.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                                Case "ASPNUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ASPNummer")) Then loadrec3.ASPNummer = container.Reader.Item("ASPNummer")
                                Case "LIEFERBEDINGUNGEN" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lieferbedingungen")) Then loadrec3.Lieferbedingungen = container.Reader.Item("Lieferbedingungen").ToString()
                                Case "LIEFERART" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lieferart")) Then loadrec3.Lieferart = container.Reader.Item("Lieferart").ToString()
                                Case "ZAHLUNGSBEDINGUNGEN" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zahlungsbedingungen")) Then loadrec3.Zahlungsbedingungen = container.Reader.Item("Zahlungsbedingungen").ToString()
                                Case "AUFTRAGSTEXT" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Auftragstext")) Then loadrec3.Auftragstext = container.Reader.Item("Auftragstext").ToString()
                                Case "VERSANDKOSTEN" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Versandkosten")) Then loadrec3.Versandkosten = container.Reader.Item("Versandkosten")
                                Case "INTERVALL" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Intervall")) Then loadrec3.Intervall = container.Reader.Item("Intervall")
                                Case "FB" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FB")) Then loadrec3.FB = container.Reader.Item("FB").ToString()
                                Case "LETZTERDRUCK" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LetzterDruck")) Then loadrec3.LetzterDruck = container.Reader.Item("LetzterDruck").ToString()
                                Case "FAELLIGJN" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FaelligJN")) Then loadrec3.FaelligJN = container.Reader.Item("FaelligJN").ToString()
                                Case "MANDANT" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Mandant")) Then loadrec3.Mandant = container.Reader.Item("Mandant").ToString()
                                ' Same by-name date read as on the positional path, guarded by a
                                ' NULL test so a NULL timestamp leaves the default Date in place.
                                Case "TSTAMP" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then loadrec3.TStamp = container.Reader.GetDateTime("TStamp")
                                Case "STSCHL" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("StSchl")) Then loadrec3.StSchl = container.Reader.Item("StSchl")
                                Case "MWST" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MwSt")) Then loadrec3.MwSt = container.Reader.Item("MwSt")
                                Case "RABATT1" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rabatt1")) Then loadrec3.Rabatt1 = container.Reader.Item("Rabatt1")
                                Case "RABATT2" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rabatt2")) Then loadrec3.Rabatt2 = container.Reader.Item("Rabatt2")
                                Case "RABATT3" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rabatt3")) Then loadrec3.Rabatt3 = container.Reader.Item("Rabatt3")
                                Case "RABATT4" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rabatt4")) Then loadrec3.Rabatt4 = container.Reader.Item("Rabatt4")
                                Case "KUNDENBESTELLNUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kundenbestellnummer")) Then loadrec3.Kundenbestellnummer = container.Reader.Item("Kundenbestellnummer").ToString()
                                Case "BESTELLDATUMKUNDE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BestellDatumKunde")) Then loadrec3.BestellDatumKunde = container.Reader.GetDateTime("BestellDatumKunde")
                                Case "IHRENACHRICHT" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("IhreNachricht")) Then loadrec3.IhreNachricht = container.Reader.Item("IhreNachricht").ToString()
                                Case "LIEFERTAG" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Liefertag")) Then loadrec3.Liefertag = container.Reader.GetDateTime("Liefertag")
                                Case "LIEFERWOCHE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lieferwoche")) Then loadrec3.Lieferwoche = container.Reader.Item("Lieferwoche").ToString()
                                Case "BEARBEITER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bearbeiter")) Then loadrec3.Bearbeiter = container.Reader.Item("Bearbeiter").ToString()
                                Case "VERTRETER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Vertreter")) Then loadrec3.Vertreter = container.Reader.Item("Vertreter").ToString()
                                Case "PROJEKTNUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Projektnummer")) Then loadrec3.Projektnummer = container.Reader.Item("Projektnummer").ToString()
                                Case "LIEFADRESSE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefAdresse")) Then loadrec3.LiefAdresse = container.Reader.Item("LiefAdresse").ToString()
                                Case "LIEFANREDE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefAnrede")) Then loadrec3.LiefAnrede = container.Reader.Item("LiefAnrede").ToString()
                                Case "RECHADRESSE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RechAdresse")) Then loadrec3.RechAdresse = container.Reader.Item("RechAdresse").ToString()
                                Case "RECHANREDE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RechAnrede")) Then loadrec3.RechAnrede = container.Reader.Item("RechAnrede").ToString()
                                Case "ADRESSE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Adresse")) Then loadrec3.Adresse = container.Reader.Item("Adresse").ToString()
                                Case "ANREDE" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Anrede")) Then loadrec3.Anrede = container.Reader.Item("Anrede").ToString()
                                Case "IHRZEICHEN" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("IhrZeichen")) Then loadrec3.IhrZeichen = container.Reader.Item("IhrZeichen").ToString()
                            End Select
                        Next
                    End If

                    ' Records on each loaded entity the Database it was read from, before it is
                    ' added to the result.
                    loadrec3.Database = Datenbank
                    ' Adding raises the collection's change notification for each row, one row at
                    ' a time as the reader advances.
                    lwkauftragkopf.Add(loadrec3)
                End While
            End If
        End Using
        Return lwkauftragkopf
    End Function
    ''' <summary>
    ''' Writes the whole entity in one statement. When the number is not found and AnlegenWennNeu is
    ''' True it inserts; in every other case it issues an UPDATE keyed on Nummer, so with
    ''' AnlegenWennNeu False and no existing row the UPDATE simply matches nothing.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        ' Existence is decided only by Nummer; the other fields play no part in choosing between
        ' INSERT and UPDATE.
        Dim entryExists = existsRecord("wkauftragkopf", "Nummer", Me.Nummer, Datenbank)
        Dim sql = String.Empty

        ' Both conditions must hold to insert: an existing row is always updated, even when
        ' AnlegenWennNeu is True.
        If Not entryExists And AnlegenWennNeu Then

            ' Only the -1 marker triggers numbering; any other number, such as one set by the
            ' caller, is inserted as it stands.
            If Nummer = -1 Then
                ' When no Database is passed, a new Database instance is created just to draw the
                ' counter value; the assignment goes through the property and so raises a change
                ' notification for Nummer.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("wkauftragkopf")
            End If

            ' Column list and values must stay in the same order, 34 entries each, with TStamp
            ' absent from both so a timestamp held on the entity is not written. Text goes through
            ' SqlText inside single quotes, so a Nothing string is stored as an empty string, not
            ' NULL; Doubles go through SqlZahl, dates through SqlDatum inside quotes, and Longs
            ' are concatenated directly.
            sql = "INSERT INTO wkauftragkopf(Nummer, ALTATECNummer, ASPNummer, Lieferbedingungen, Lieferart, Zahlungsbedingungen, Auftragstext, Versandkosten, Intervall, FB, LetzterDruck, FaelligJN, Mandant, StSchl, MwSt, Rabatt1, Rabatt2, Rabatt3, Rabatt4, Kundenbestellnummer, BestellDatumKunde, IhreNachricht, Liefertag, Lieferwoche, Bearbeiter, Vertreter, Projektnummer, LiefAdresse, LiefAnrede, RechAdresse, RechAnrede, Adresse, Anrede, IhrZeichen) VALUES (" &
                Nummer & ", " & ALTATECNummer & ", " & ASPNummer & ", '" & SqlText(Lieferbedingungen) & "', '" & SqlText(Lieferart) & "', '" & SqlText(Zahlungsbedingungen) & "', '" & SqlText(Auftragstext) & "', " &
                SqlZahl(Versandkosten) & ", " & Intervall & ", '" & SqlText(FB) & "', '" & SqlText(LetzterDruck) & "', '" & SqlText(FaelligJN) & "', '" & SqlText(Mandant) & "', " &
                StSchl & ", " & SqlZahl(MwSt) & ", " & Rabatt1 & ", " & Rabatt2 & ", " & Rabatt3 & ", " & Rabatt4 & ", '" &
                SqlText(Kundenbestellnummer) & "', '" & SqlDatum(BestellDatumKunde) & "', '" & SqlText(IhreNachricht) & "', '" & SqlDatum(Liefertag) & "', '" & SqlText(Lieferwoche) & "', '" &
                SqlText(Bearbeiter) & "', '" & SqlText(Vertreter) & "', '" & SqlText(Projektnummer) & "', '" & SqlText(LiefAdresse) & "', '" & SqlText(LiefAnrede) & "', '" &
                SqlText(RechAdresse) & "', '" & SqlText(RechAnrede) & "', '" & SqlText(Adresse) & "', '" & SqlText(Anrede) & "', '" & SqlText(IhrZeichen) & "');"
        Else
            ' Rewrites every column except TStamp from the current property values, using the same
            ' formatting as the insert. Setting Nummer to itself keeps the key unchanged, since
            ' the WHERE clause uses the same value.
            sql = "UPDATE wkauftragkopf SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", ASPNummer = " & ASPNummer &
                ", Lieferbedingungen = '" & SqlText(Lieferbedingungen) & "', Lieferart = '" & SqlText(Lieferart) & "', Zahlungsbedingungen = '" & SqlText(Zahlungsbedingungen) &
                "', Auftragstext = '" & SqlText(Auftragstext) & "', Versandkosten = " & SqlZahl(Versandkosten) & ", Intervall = " & Intervall &
                ", FB = '" & SqlText(FB) & "', LetzterDruck = '" & SqlText(LetzterDruck) & "', FaelligJN = '" & SqlText(FaelligJN) & "', Mandant = '" & SqlText(Mandant) &
                "', StSchl = " & StSchl & ", MwSt = " & SqlZahl(MwSt) & ", Rabatt1 = " & Rabatt1 & ", Rabatt2 = " & Rabatt2 & ", Rabatt3 = " & Rabatt3 & ", Rabatt4 = " & Rabatt4 &
                ", Kundenbestellnummer = '" & SqlText(Kundenbestellnummer) & "', BestellDatumKunde = '" & SqlDatum(BestellDatumKunde) & "', IhreNachricht = '" & SqlText(IhreNachricht) &
                "', Liefertag = '" & SqlDatum(Liefertag) & "', Lieferwoche = '" & SqlText(Lieferwoche) & "', Bearbeiter = '" & SqlText(Bearbeiter) & "', Vertreter = '" & SqlText(Vertreter) &
                "', Projektnummer = '" & SqlText(Projektnummer) & "', LiefAdresse = '" & SqlText(LiefAdresse) & "', LiefAnrede = '" & SqlText(LiefAnrede) &
                "', RechAdresse = '" & SqlText(RechAdresse) & "', RechAnrede = '" & SqlText(RechAnrede) & "', Adresse = '" & SqlText(Adresse) & "', Anrede = '" & SqlText(Anrede) &
                "', IhrZeichen = '" & SqlText(IhrZeichen) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' The ExecuteNonQuery result goes through Convert.ToBoolean, so a zero result becomes
        ' False and any nonzero number True; the entity itself is not changed after writing.
        Return Convert.ToBoolean(ExecuteNonQuery(sql, Datenbank))

    End Function
    ''' <summary>
    ''' Deletes by the current Nummer; with the -1 marker it targets only a row whose number is -1.
    ''' The result is converted to Boolean the same way as in Update.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(ExecuteNonQuery("DELETE FROM wkauftragkopf WHERE Nummer = " & Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' Prepares a string for placement between single quotes in the SQL built by Update.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing becomes an empty string, which is why unset text properties are written as ''
        ' rather than NULL.
        If value Is Nothing Then Return String.Empty
        ' EscapeString escapes quote characters and backslashes, so a value such as it's stays
        ' inside the surrounding quotes instead of ending the literal early.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
End Class
