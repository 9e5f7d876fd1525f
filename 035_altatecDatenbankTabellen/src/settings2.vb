Imports MySql.Data.MySqlClient
Imports altatec.Database
Imports System.Collections

''' <summary>
''' Observable entity for one row of the settings2 table. Each column has a backing field and a
''' property whose setter raises NotifyPropertyChanged through the base class. Getsettings2 turns
''' query rows into instances, and Update and Delete write an instance back by its Nummer. TStamp is
''' only ever filled from a read, because neither statement built by Update names that column.
''' </summary>
Public Class settings2
    Inherits altatec.MVVM.EntitieBase

#Region "Attribute"
    ''' <summary>
    ''' Row key used by Update and Delete. The -1 default marks an object that has no number yet,
    ''' and Update replaces it with a fresh counter value before inserting. A row read with a NULL
    ''' Nummer also keeps -1.
    ''' </summary>
    Dim _Nummer As Int64 = -1
    ''' <summary>
    ''' Filled only by Getsettings2 or the full constructor. It stays at the DateTime default when
    ''' never loaded or when the column is NULL.
    ''' </summary>
    Dim _TStamp As DateTime
    ''' <summary>
    ''' Each FIBU field matches a column of the same name and holds its text as read. All of them
    ''' start as Nothing. Update writes a Nothing field as an empty string, so saving an object
    ''' whose field was never set stores '' in that column rather than NULL.
    ''' </summary>
    Dim _FIBU_EmailAdresse As String
    Dim _FIBU_TeileSteuer As String
    Dim _FIBU_KassenKonto As String
    Dim _FIBU_DFormat As String
    Dim _FIBU_Belegnummernkreis As String
    Dim _FIBU_Buchungstext As String
    Dim _FIBU_Habenkonto1 As String
    Dim _FIBU_Habenkonto2 As String
    Dim _FIBU_Habenkonto3 As String
    Dim _FIBU_Habenkonto4 As String
    Dim _FIBU_Portokonto1 As String
    Dim _FIBU_Portokonto2 As String
    Dim _FIBU_Portokonto3 As String
    Dim _FIBU_Portokonto4 As String
    Dim _FIBU_Barkonto As String
    Dim _FIBU_CU1 As String
    Dim _FIBU_CU2 As String
    Dim _FIBU_CU3 As String
    Dim _FIBU_CU4 As String
    Dim _FIBU_CU As String
    Dim _FIBU_KS1 As String
    Dim _FIBU_KS2 As String
    Dim _FIBU_KS3 As String
    Dim _FIBU_KS4 As String
    Dim _FIBU_Software As String
    Dim _FIBU_DFVKennzeichen As String
    Dim _FIBU_Berater As String
    Dim _FIBU_Mandant As String
    Dim _FIBU_Abrechnungsnummer As String
    Dim _FIBU_AbrechnungsnummerK As String
    ''' <summary>
    ''' The name contains ä. The per-field branch of Getsettings2 still finds this column because
    ''' ToUpper turns ä into Ä, and its Case label uses Ä.
    ''' </summary>
    Dim _FIBU_Sachkontonummernlänge As String
    Dim _FIBU_ZwischenKonto As String
    Dim _FIBU_KontoGeloeschterArtikel As String
    Dim _FIBU_AkontoAngeforderteAZ As String
    Dim _FIBU_AkontoGegenkontoAZ As String
    Dim _FIBU_PortoNetto As String
    Dim _FIBU_KopfJN As String
    Dim _FIBU_POS_Netto As String
    Dim _FIBU_KeinProtokoll As String
    Dim _FIBU_Porto2konto1 As String
    Dim _FIBU_Porto2konto2 As String
    Dim _FIBU_Porto2konto3 As String
    Dim _FIBU_Porto2konto4 As String
    Dim _FIBU_Porto3konto1 As String
    Dim _FIBU_Porto3konto2 As String
    Dim _FIBU_Porto3konto3 As String
    Dim _FIBU_Porto3konto4 As String
    Dim _FIBU_Porto4konto1 As String
    Dim _FIBU_Porto4konto2 As String
    Dim _FIBU_Porto4konto3 As String
    Dim _FIBU_Porto4konto4 As String
    Dim _FIBU_FTPServer As String
    ''' <summary>
    ''' The port is kept as text like every other FIBU value, and this class neither parses nor
    ''' range-checks it.
    ''' </summary>
    Dim _FIBU_FTPPort As String
    Dim _FIBU_FTPUsername As String
    Dim _FIBU_FTPPasswort As String
    Dim _FIBU_FTPVerzeichnis As String
    Dim _FIBU_FTPBenutzen As String
#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' Leaves every field at its default, so Nummer is -1 and Update will treat the object as new
    ''' and give it a number. Getsettings2 uses this constructor for each row object before filling
    ''' it.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Takes one argument per column in field order, with Nummer and TStamp first. It assigns the
    ''' backing fields directly, so unlike the setters no NotifyPropertyChanged fires during
    ''' construction. Arguments are stored as passed, Nothing included. A Nummer other than -1 makes
    ''' Update look for that row instead of drawing a new number.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal tstamp As DateTime, ByVal fibu_emailadresse As String, ByVal fibu_teilesteuer As String, ByVal fibu_kassenkonto As String, ByVal fibu_dformat As String, ByVal fibu_belegnummernkreis As String, ByVal fibu_buchungstext As String, ByVal fibu_habenkonto1 As String, ByVal fibu_habenkonto2 As String, ByVal fibu_habenkonto3 As String, ByVal fibu_habenkonto4 As String, ByVal fibu_portokonto1 As String, ByVal fibu_portokonto2 As String, ByVal fibu_portokonto3 As String, ByVal fibu_portokonto4 As String, ByVal fibu_barkonto As String, ByVal fibu_cu1 As String, ByVal fibu_cu2 As String, ByVal fibu_cu3 As String, ByVal fibu_cu4 As String, ByVal fibu_cu As String, ByVal fibu_ks1 As String, ByVal fibu_ks2 As String, ByVal fibu_ks3 As String, ByVal fibu_ks4 As String, ByVal fibu_software As String, ByVal fibu_dfvkennzeichen As String, ByVal fibu_berater As String, ByVal fibu_mandant As String, ByVal fibu_abrechnungsnummer As String, ByVal fibu_abrechnungsnummerk As String, ByVal fibu_sachkontonummernlänge As String, ByVal fibu_zwischenkonto As String, ByVal fibu_kontogeloeschterartikel As String, ByVal fibu_akontoangeforderteaz As String, ByVal fibu_akontogegenkontoaz As String, ByVal fibu_portonetto As String, ByVal fibu_kopfjn As String, ByVal fibu_pos_netto As String, ByVal fibu_keinprotokoll As String, ByVal fibu_porto2konto1 As String, ByVal fibu_porto2konto2 As String, ByVal fibu_porto2konto3 As String, ByVal fibu_porto2konto4 As String, ByVal fibu_porto3konto1 As String, ByVal fibu_porto3konto2 As String, ByVal fibu_porto3konto3 As String, ByVal fibu_porto3konto4 As String, ByVal fibu_porto4konto1 As String, ByVal fibu_porto4konto2 As String, ByVal fibu_porto4konto3 As String, ByVal fibu_porto4konto4 As String, ByVal fibu_ftpserver As String, ByVal fibu_ftpport As String, ByVal fibu_ftpusername As String, ByVal fibu_ftppasswort As String, ByVal fibu_ftpverzeichnis As String, ByVal fibu_ftpbenutzen As String)

        _Nummer = nummer
        _TStamp = tstamp
        _FIBU_EmailAdresse = fibu_emailadresse
        _FIBU_TeileSteuer = fibu_teilesteuer
        _FIBU_KassenKonto = fibu_kassenkonto
        _FIBU_DFormat = fibu_dformat
        _FIBU_Belegnummernkreis = fibu_belegnummernkreis
        _FIBU_Buchungstext = fibu_buchungstext
        _FIBU_Habenkonto1 = fibu_habenkonto1
        _FIBU_Habenkonto2 = fibu_habenkonto2
        _FIBU_Habenkonto3 = fibu_habenkonto3
        _FIBU_Habenkonto4 = fibu_habenkonto4
        _FIBU_Portokonto1 = fibu_portokonto1
        _FIBU_Portokonto2 = fibu_portokonto2
        _FIBU_Portokonto3 = fibu_portokonto3
        _FIBU_Portokonto4 = fibu_portokonto4
        _FIBU_Barkonto = fibu_barkonto
        _FIBU_CU1 = fibu_cu1
        _FIBU_CU2 = fibu_cu2
        _FIBU_CU3 = fibu_cu3
        _FIBU_CU4 = fibu_cu4
        _FIBU_CU = fibu_cu
        _FIBU_KS1 = fibu_ks1
        _FIBU_KS2 = fibu_ks2
        _FIBU_KS3 = fibu_ks3
        _FIBU_KS4 = fibu_ks4
        _FIBU_Software = fibu_software
        _FIBU_DFVKennzeichen = fibu_dfvkennzeichen
        _FIBU_Berater = fibu_berater
        _FIBU_Mandant = fibu_mandant
        _FIBU_Abrechnungsnummer = fibu_abrechnungsnummer
        _FIBU_AbrechnungsnummerK = fibu_abrechnungsnummerk
        _FIBU_Sachkontonummernlänge = fibu_sachkontonummernlänge
        _FIBU_ZwischenKonto = fibu_zwischenkonto
        _FIBU_KontoGeloeschterArtikel = fibu_kontogeloeschterartikel
        _FIBU_AkontoAngeforderteAZ = fibu_akontoangeforderteaz
        _FIBU_AkontoGegenkontoAZ = fibu_akontogegenkontoaz
        _FIBU_PortoNetto = fibu_portonetto
        _FIBU_KopfJN = fibu_kopfjn
        _FIBU_POS_Netto = fibu_pos_netto
        _FIBU_KeinProtokoll = fibu_keinprotokoll
        _FIBU_Porto2konto1 = fibu_porto2konto1
        _FIBU_Porto2konto2 = fibu_porto2konto2
        _FIBU_Porto2konto3 = fibu_porto2konto3
        _FIBU_Porto2konto4 = fibu_porto2konto4
        _FIBU_Porto3konto1 = fibu_porto3konto1
        _FIBU_Porto3konto2 = fibu_porto3konto2
        _FIBU_Porto3konto3 = fibu_porto3konto3
        _FIBU_Porto3konto4 = fibu_porto3konto4
        _FIBU_Porto4konto1 = fibu_porto4konto1
        _FIBU_Porto4konto2 = fibu_porto4konto2
        _FIBU_Porto4konto3 = fibu_porto4konto3
        _FIBU_Porto4konto4 = fibu_porto4konto4
        _FIBU_FTPServer = fibu_ftpserver
        _FIBU_FTPPort = fibu_ftpport
        _FIBU_FTPUsername = fibu_ftpusername
        _FIBU_FTPPasswort = fibu_ftppasswort
        _FIBU_FTPVerzeichnis = fibu_ftpverzeichnis
        _FIBU_FTPBenutzen = fibu_ftpbenutzen

    End Sub
#End Region


#Region "Properties"
    ''' <summary>
    ''' Setting Nummer changes which row Update and Delete address, since both build their WHERE
    ''' clause from it. The setter raises the notification on every assignment, even when the value
    ''' is unchanged, and every other setter here works the same way.
    ''' </summary>
    Public Property Nummer() As Int64
        Set(ByVal value As Int64)
            _Nummer = value
            ' The notification carries the property name as a string literal. Renaming a property
            ' means updating this string too, or listeners bound to the new name are not told of
            ' changes.
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get

    End Property
    ''' <summary>
    ''' In the "*" read the NULL check for this column uses ordinal 1, so TStamp must stay the
    ''' second column of the table.
    ''' </summary>
    Public Property TStamp() As DateTime
        Set(ByVal value As DateTime)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get

    End Property
    ''' <summary>
    ''' In the "*" read FIBU_EmailAdresse is ordinal 2, and each following property takes the next
    ''' ordinal in the order declared here. For example, FIBU_Buchungstext is ordinal 7.
    ''' </summary>
    Public Property FIBU_EmailAdresse() As String
        Set(ByVal value As String)
            _FIBU_EmailAdresse = value
            MyBase.NotifyPropertyChanged("FIBU_EmailAdresse")
        End Set
        Get
            Return _FIBU_EmailAdresse
        End Get

    End Property
    Public Property FIBU_TeileSteuer() As String
        Set(ByVal value As String)
            _FIBU_TeileSteuer = value
            MyBase.NotifyPropertyChanged("FIBU_TeileSteuer")
        End Set
        Get
            Return _FIBU_TeileSteuer
        End Get

    End Property
    ''' <summary>
    ''' FIBU_KassenKonto (ordinal 4) and FIBU_Barkonto (ordinal 16) are separate columns. The class
    ''' stores and writes each on its own without comparing them.
    ''' </summary>
    Public Property FIBU_KassenKonto() As String
        Set(ByVal value As String)
            _FIBU_KassenKonto = value
            MyBase.NotifyPropertyChanged("FIBU_KassenKonto")
        End Set
        Get
            Return _FIBU_KassenKonto
        End Get

    End Property
    Public Property FIBU_DFormat() As String
        Set(ByVal value As String)
            _FIBU_DFormat = value
            MyBase.NotifyPropertyChanged("FIBU_DFormat")
        End Set
        Get
            Return _FIBU_DFormat
        End Get

    End Property
    Public Property FIBU_Belegnummernkreis() As String
        Set(ByVal value As String)
            _FIBU_Belegnummernkreis = value
            MyBase.NotifyPropertyChanged("FIBU_Belegnummernkreis")
        End Set
        Get
            Return _FIBU_Belegnummernkreis
        End Get

    End Property
    Public Property FIBU_Buchungstext() As String
        Set(ByVal value As String)
            _FIBU_Buchungstext = value
            MyBase.NotifyPropertyChanged("FIBU_Buchungstext")
        End Set
        Get
            Return _FIBU_Buchungstext
        End Get

    End Property
    ''' <summary>
    ''' Habenkonto1 to 4 are four independent columns at ordinals 8 to 11 in the "*" read. Nothing
    ''' in this class relates them to each other or validates them.
    ''' </summary>
    Public Property FIBU_Habenkonto1() As String
        Set(ByVal value As String)
            _FIBU_Habenkonto1 = value
            MyBase.NotifyPropertyChanged("FIBU_Habenkonto1")
        End Set
        Get
            Return _FIBU_Habenkonto1
        End Get

    End Property
    Public Property FIBU_Habenkonto2() As String
        Set(ByVal value As String)
            _FIBU_Habenkonto2 = value
            MyBase.NotifyPropertyChanged("FIBU_Habenkonto2")
        End Set
        Get
            Return _FIBU_Habenkonto2
        End Get

    End Property
    Public Property FIBU_Habenkonto3() As String
        Set(ByVal value As String)
            _FIBU_Habenkonto3 = value
            MyBase.NotifyPropertyChanged("FIBU_Habenkonto3")
        End Set
        Get
            Return _FIBU_Habenkonto3
        End Get

    End Property
    Public Property FIBU_Habenkonto4() As String
        Set(ByVal value As String)
            _FIBU_Habenkonto4 = value
            MyBase.NotifyPropertyChanged("FIBU_Habenkonto4")
        End Set
        Get
            Return _FIBU_Habenkonto4
        End Get

    End Property
    ''' <summary>
    ''' Portokonto1 to 4 occupy ordinals 12 to 15. The Porto2, Porto3 and Porto4 groups further down
    ''' have the same four-column shape at ordinals 41 to 44, 45 to 48 and 49 to 52.
    ''' </summary>
    Public Property FIBU_Portokonto1() As String
        Set(ByVal value As String)
            _FIBU_Portokonto1 = value
            MyBase.NotifyPropertyChanged("FIBU_Portokonto1")
        End Set
        Get
            Return _FIBU_Portokonto1
        End Get

    End Property
    Public Property FIBU_Portokonto2() As String
        Set(ByVal value As String)
            _FIBU_Portokonto2 = value
            MyBase.NotifyPropertyChanged("FIBU_Portokonto2")
        End Set
        Get
            Return _FIBU_Portokonto2
        End Get

    End Property
    Public Property FIBU_Portokonto3() As String
        Set(ByVal value As String)
            _FIBU_Portokonto3 = value
            MyBase.NotifyPropertyChanged("FIBU_Portokonto3")
        End Set
        Get
            Return _FIBU_Portokonto3
        End Get

    End Property
    Public Property FIBU_Portokonto4() As String
        Set(ByVal value As String)
            _FIBU_Portokonto4 = value
            MyBase.NotifyPropertyChanged("FIBU_Portokonto4")
        End Set
        Get
            Return _FIBU_Portokonto4
        End Get

    End Property
    Public Property FIBU_Barkonto() As String
        Set(ByVal value As String)
            _FIBU_Barkonto = value
            MyBase.NotifyPropertyChanged("FIBU_Barkonto")
        End Set
        Get
            Return _FIBU_Barkonto
        End Get

    End Property
    ''' <summary>
    ''' FIBU_CU1 to CU4 are ordinals 17 to 20, and the separate FIBU_CU after them is ordinal 21.
    ''' The per-field read matches each by its exact upper-case name, so listing "FIBU_CU" does not
    ''' also fill the numbered ones.
    ''' </summary>
    Public Property FIBU_CU1() As String
        Set(ByVal value As String)
            _FIBU_CU1 = value
            MyBase.NotifyPropertyChanged("FIBU_CU1")
        End Set
        Get
            Return _FIBU_CU1
        End Get

    End Property
    Public Property FIBU_CU2() As String
        Set(ByVal value As String)
            _FIBU_CU2 = value
            MyBase.NotifyPropertyChanged("FIBU_CU2")
        End Set
        Get
            Return _FIBU_CU2
        End Get

    End Property
    Public Property FIBU_CU3() As String
        Set(ByVal value As String)
            _FIBU_CU3 = value
            MyBase.NotifyPropertyChanged("FIBU_CU3")
        End Set
        Get
            Return _FIBU_CU3
        End Get

    End Property
    Public Property FIBU_CU4() As String
        Set(ByVal value As String)
            _FIBU_CU4 = value
            MyBase.NotifyPropertyChanged("FIBU_CU4")
        End Set
        Get
            Return _FIBU_CU4
        End Get

    End Property
    Public Property FIBU_CU() As String
        Set(ByVal value As String)
            _FIBU_CU = value
            MyBase.NotifyPropertyChanged("FIBU_CU")
        End Set
        Get
            Return _FIBU_CU
        End Get

    End Property
    ''' <summary>
    ''' KS1 to KS4 are ordinals 22 to 25 in the "*" read, directly after FIBU_CU.
    ''' </summary>
    Public Property FIBU_KS1() As String
        Set(ByVal value As String)
            _FIBU_KS1 = value
            MyBase.NotifyPropertyChanged("FIBU_KS1")
        End Set
        Get
            Return _FIBU_KS1
        End Get

    End Property
    Public Property FIBU_KS2() As String
        Set(ByVal value As String)
            _FIBU_KS2 = value
            MyBase.NotifyPropertyChanged("FIBU_KS2")
        End Set
        Get
            Return _FIBU_KS2
        End Get

    End Property
    Public Property FIBU_KS3() As String
        Set(ByVal value As String)
            _FIBU_KS3 = value
            MyBase.NotifyPropertyChanged("FIBU_KS3")
        End Set
        Get
            Return _FIBU_KS3
        End Get

    End Property
    Public Property FIBU_KS4() As String
        Set(ByVal value As String)
            _FIBU_KS4 = value
            MyBase.NotifyPropertyChanged("FIBU_KS4")
        End Set
        Get
            Return _FIBU_KS4
        End Get

    End Property
    ''' <summary>
    ''' FIBU_Software through FIBU_AbrechnungsnummerK fill ordinals 26 to 31 in declaration order.
    ''' </summary>
    Public Property FIBU_Software() As String
        Set(ByVal value As String)
            _FIBU_Software = value
            MyBase.NotifyPropertyChanged("FIBU_Software")
        End Set
        Get
            Return _FIBU_Software
        End Get

    End Property
    Public Property FIBU_DFVKennzeichen() As String
        Set(ByVal value As String)
            _FIBU_DFVKennzeichen = value
            MyBase.NotifyPropertyChanged("FIBU_DFVKennzeichen")
        End Set
        Get
            Return _FIBU_DFVKennzeichen
        End Get

    End Property
    Public Property FIBU_Berater() As String
        Set(ByVal value As String)
            _FIBU_Berater = value
            MyBase.NotifyPropertyChanged("FIBU_Berater")
        End Set
        Get
            Return _FIBU_Berater
        End Get

    End Property
    Public Property FIBU_Mandant() As String
        Set(ByVal value As String)
            _FIBU_Mandant = value
            MyBase.NotifyPropertyChanged("FIBU_Mandant")
        End Set
        Get
            Return _FIBU_Mandant
        End Get

    End Property
    Public Property FIBU_Abrechnungsnummer() As String
        Set(ByVal value As String)
            _FIBU_Abrechnungsnummer = value
            MyBase.NotifyPropertyChanged("FIBU_Abrechnungsnummer")
        End Set
        Get
            Return _FIBU_Abrechnungsnummer
        End Get

    End Property
    Public Property FIBU_AbrechnungsnummerK() As String
        Set(ByVal value As String)
            _FIBU_AbrechnungsnummerK = value
            MyBase.NotifyPropertyChanged("FIBU_AbrechnungsnummerK")
        End Set
        Get
            Return _FIBU_AbrechnungsnummerK
        End Get

    End Property
    ''' <summary>
    ''' Ordinal 32. Although the name suggests a length, the value is stored and written as text,
    ''' and nothing here converts it to a number.
    ''' </summary>
    Public Property FIBU_Sachkontonummernlänge() As String
        Set(ByVal value As String)
            _FIBU_Sachkontonummernlänge = value
            MyBase.NotifyPropertyChanged("FIBU_Sachkontonummernlänge")
        End Set
        Get
            Return _FIBU_Sachkontonummernlänge
        End Get

    End Property
    ''' <summary>
    ''' FIBU_ZwischenKonto through FIBU_KeinProtokoll fill ordinals 33 to 40, just before the Porto2
    ''' group.
    ''' </summary>
    Public Property FIBU_ZwischenKonto() As String
        Set(ByVal value As String)
            _FIBU_ZwischenKonto = value
            MyBase.NotifyPropertyChanged("FIBU_ZwischenKonto")
        End Set
        Get
            Return _FIBU_ZwischenKonto
        End Get

    End Property
    Public Property FIBU_KontoGeloeschterArtikel() As String
        Set(ByVal value As String)
            _FIBU_KontoGeloeschterArtikel = value
            MyBase.NotifyPropertyChanged("FIBU_KontoGeloeschterArtikel")
        End Set
        Get
            Return _FIBU_KontoGeloeschterArtikel
        End Get

    End Property
    Public Property FIBU_AkontoAngeforderteAZ() As String
        Set(ByVal value As String)
            _FIBU_AkontoAngeforderteAZ = value
            MyBase.NotifyPropertyChanged("FIBU_AkontoAngeforderteAZ")
        End Set
        Get
            Return _FIBU_AkontoAngeforderteAZ
        End Get

    End Property
    Public Property FIBU_AkontoGegenkontoAZ() As String
        Set(ByVal value As String)
            _FIBU_AkontoGegenkontoAZ = value
            MyBase.NotifyPropertyChanged("FIBU_AkontoGegenkontoAZ")
        End Set
        Get
            Return _FIBU_AkontoGegenkontoAZ
        End Get

    End Property
    Public Property FIBU_PortoNetto() As String
        Set(ByVal value As String)
            _FIBU_PortoNetto = value
            MyBase.NotifyPropertyChanged("FIBU_PortoNetto")
        End Set
        Get
            Return _FIBU_PortoNetto
        End Get

    End Property
    ''' <summary>
    ''' KopfJN and the other flag-like values (PortoNetto, POS_Netto, KeinProtokoll, FTPBenutzen)
    ''' are plain strings. This class neither interprets nor restricts what they contain.
    ''' </summary>
    Public Property FIBU_KopfJN() As String
        Set(ByVal value As String)
            _FIBU_KopfJN = value
            MyBase.NotifyPropertyChanged("FIBU_KopfJN")
        End Set
        Get
            Return _FIBU_KopfJN
        End Get

    End Property
    Public Property FIBU_POS_Netto() As String
        Set(ByVal value As String)
            _FIBU_POS_Netto = value
            MyBase.NotifyPropertyChanged("FIBU_POS_Netto")
        End Set
        Get
            Return _FIBU_POS_Netto
        End Get

    End Property
    Public Property FIBU_KeinProtokoll() As String
        Set(ByVal value As String)
            _FIBU_KeinProtokoll = value
            MyBase.NotifyPropertyChanged("FIBU_KeinProtokoll")
        End Set
        Get
            Return _FIBU_KeinProtokoll
        End Get

    End Property
    Public Property FIBU_Porto2konto1() As String
        Set(ByVal value As String)
            _FIBU_Porto2konto1 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto2konto1")
        End Set
        Get
            Return _FIBU_Porto2konto1
        End Get

    End Property
    Public Property FIBU_Porto2konto2() As String
        Set(ByVal value As String)
            _FIBU_Porto2konto2 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto2konto2")
        End Set
        Get
            Return _FIBU_Porto2konto2
        End Get

    End Property
    Public Property FIBU_Porto2konto3() As String
        Set(ByVal value As String)
            _FIBU_Porto2konto3 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto2konto3")
        End Set
        Get
            Return _FIBU_Porto2konto3
        End Get

    End Property
    Public Property FIBU_Porto2konto4() As String
        Set(ByVal value As String)
            _FIBU_Porto2konto4 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto2konto4")
        End Set
        Get
            Return _FIBU_Porto2konto4
        End Get

    End Property
    Public Property FIBU_Porto3konto1() As String
        Set(ByVal value As String)
            _FIBU_Porto3konto1 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto3konto1")
        End Set
        Get
            Return _FIBU_Porto3konto1
        End Get

    End Property
    Public Property FIBU_Porto3konto2() As String
        Set(ByVal value As String)
            _FIBU_Porto3konto2 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto3konto2")
        End Set
        Get
            Return _FIBU_Porto3konto2
        End Get

    End Property
    Public Property FIBU_Porto3konto3() As String
        Set(ByVal value As String)
            _FIBU_Porto3konto3 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto3konto3")
        End Set
        Get
            Return _FIBU_Porto3konto3
        End Get

    End Property
    Public Property FIBU_Porto3konto4() As String
        Set(ByVal value As String)
            _FIBU_Porto3konto4 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto3konto4")
        End Set
        Get
            Return _FIBU_Porto3konto4
        End Get

    End Property
    Public Property FIBU_Porto4konto1() As String
        Set(ByVal value As String)
            _FIBU_Porto4konto1 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto4konto1")
        End Set
        Get
            Return _FIBU_Porto4konto1
        End Get

    End Property
    Public Property FIBU_Porto4konto2() As String
        Set(ByVal value As String)
            _FIBU_Porto4konto2 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto4konto2")
        End Set
        Get
            Return _FIBU_Porto4konto2
        End Get

    End Property
    Public Property FIBU_Porto4konto3() As String
        Set(ByVal value As String)
            _FIBU_Porto4konto3 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto4konto3")
        End Set
        Get
            Return _FIBU_Porto4konto3
        End Get

    End Property
    Public Property FIBU_Porto4konto4() As String
        Set(ByVal value As String)
            _FIBU_Porto4konto4 = value
            MyBase.NotifyPropertyChanged("FIBU_Porto4konto4")
        End Set
        Get
            Return _FIBU_Porto4konto4
        End Get

    End Property
    ''' <summary>
    ''' The FTP properties are ordinals 53 to 58, the last columns the "*" read expects. That read
    ''' therefore needs a result with at least 59 columns in this order.
    ''' </summary>
    Public Property FIBU_FTPServer() As String
        Set(ByVal value As String)
            _FIBU_FTPServer = value
            MyBase.NotifyPropertyChanged("FIBU_FTPServer")
        End Set
        Get
            Return _FIBU_FTPServer
        End Get

    End Property
    Public Property FIBU_FTPPort() As String
        Set(ByVal value As String)
            _FIBU_FTPPort = value
            MyBase.NotifyPropertyChanged("FIBU_FTPPort")
        End Set
        Get
            Return _FIBU_FTPPort
        End Get

    End Property
    Public Property FIBU_FTPUsername() As String
        Set(ByVal value As String)
            _FIBU_FTPUsername = value
            MyBase.NotifyPropertyChanged("FIBU_FTPUsername")
        End Set
        Get
            Return _FIBU_FTPUsername
        End Get

    End Property
    Public Property FIBU_FTPPasswort() As String
        Set(ByVal value As String)
            _FIBU_FTPPasswort = value
            MyBase.NotifyPropertyChanged("FIBU_FTPPasswort")
        End Set
        Get
            Return _FIBU_FTPPasswort
        End Get

    End Property
    Public Property FIBU_FTPVerzeichnis() As String
        Set(ByVal value As String)
            _FIBU_FTPVerzeichnis = value
            MyBase.NotifyPropertyChanged("FIBU_FTPVerzeichnis")
        End Set
        Get
            Return _FIBU_FTPVerzeichnis
        End Get

    End Property
    ''' <summary>
    ''' FIBU_FTPBenutzen is the last entry in both the INSERT and UPDATE lists, so it has no
    ''' trailing comma there. A column added after it must take over that punctuation.
    ''' </summary>
    Public Property FIBU_FTPBenutzen() As String
        Set(ByVal value As String)
            _FIBU_FTPBenutzen = value
            MyBase.NotifyPropertyChanged("FIBU_FTPBenutzen")
        End Set
        Get
            Return _FIBU_FTPBenutzen
        End Get

    End Property
#End Region


#Region "Funktionen"
    ''' <summary>
    ''' Runs a SELECT on settings2 and returns one new settings2 per row, in the order the reader
    ''' delivers them. sFelder is both the SELECT list and the guide to which properties get filled.
    ''' WhereBediengung, when not empty, becomes the WHERE clause. Properties that were not
    ''' selected, or are NULL in the row, keep their defaults. The instance this is called on is
    ''' neither read nor changed.
    ''' </summary>
    Public Function Getsettings2(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of settings2)
        Dim Liste As ObjectModel.ObservableCollection(Of settings2)
        Liste = New ObjectModel.ObservableCollection(Of settings2)


        ' Runs the client initialization with Nothing on every call, before the SQL is built and
        ' whether or not any row comes back.
        altatecClient.Init(Nothing)


        Dim sSQL As String
        sSQL = String.Empty
        Dim s As String()
        ' Normalizes the field list for the Select Case below: upper-cased, any "settings2."
        ' prefix removed, split at commas. For example, "settings2.Nummer, fibu_cu" becomes
        ' "NUMMER" and " FIBU_CU", which Trim later turns into "FIBU_CU". The SQL itself still
        ' uses the original sFelder, prefix included. An alias such as "Nummer n" becomes "NUMMER
        ' N", matches no Case and is skipped.
        s = Split(sFelder.ToUpper.Replace("SETTINGS2.", ""), ",")

        ' In VB, comparing Nothing with String.Empty by = yields True. So an empty condition and a
        ' Nothing condition both give a statement without WHERE, which returns every row.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM settings2;", sFelder)
        Else
            ' The condition is inserted as given, so it must be a complete SQL predicate. For
            ' example, sFelder "*" with "Nummer = 1" gives "SELECT * FROM settings2 WHERE Nummer =
            ' 1; ".
            sSQL = String.Format("SELECT {0} FROM settings2 WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container both when the loop ends and when a read throws,
        ' so the reader is released on every path. If an exception escapes, the partly built
        ' collection is not returned.
        Using DB As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped, and the empty collection created above is
            ' returned, never Nothing.
            If DB.Reader.HasRows Then
                ' Read moves to the next row and returns False after the last one, which ends the
                ' loop. Each row is visited once, moving forward only.
                While DB.Reader.Read
                    ' Each fresh object starts with Nummer -1 and every string Nothing, so only
                    ' non-NULL columns overwrite the defaults. Every assignment goes through a
                    ' property setter and raises its change notification.
                    Dim ettt As New settings2
                    ' Only the exact text "*" takes this branch. "settings2.*" or " * " reduce to
                    ' "*" in the split list and go to the per-field branch, where "*" matches no
                    ' Case, so those objects keep all their defaults.
                    If sFelder = "*" Then
                        ' This branch checks for NULL by position 0 to 58 but reads each value by
                        ' name. It therefore relies on the table's columns being in exactly the
                        ' declared order; in a reordered table the check would test one column and
                        ' the read would take another.
                        If Not DB.Reader.IsDBNull(0) Then
                            ' CLng converts whatever numeric type the reader returns for Nummer
                            ' into Int64.
                            ettt.Nummer = CLng(DB.Reader("Nummer"))
                        End If
                        If Not DB.Reader.IsDBNull(1) Then
                            ' The typed DateTime getter keeps TStamp as a date instead of text. A
                            ' value the reader cannot return as a DateTime raises an error here,
                            ' which ends the whole read.
                            ettt.TStamp = DB.Reader.GetDateTime("TStamp")
                        End If
                        If Not DB.Reader.IsDBNull(2) Then
                            ' ToString stores the text form of the raw column value. Non-text
                            ' column types arrive as their .NET string representation.
                            ettt.FIBU_EmailAdresse = DB.Reader("FIBU_EmailAdresse").ToString
                        End If
                        If Not DB.Reader.IsDBNull(3) Then
                            ettt.FIBU_TeileSteuer = DB.Reader("FIBU_TeileSteuer").ToString
                        End If
                        If Not DB.Reader.IsDBNull(4) Then
                            ettt.FIBU_KassenKonto = DB.Reader("FIBU_KassenKonto").ToString
                        End If
                        If Not DB.Reader.IsDBNull(5) Then
                            ettt.FIBU_DFormat = DB.Reader("FIBU_DFormat").ToString
                        End If
                        If Not DB.Reader.IsDBNull(6) Then
                            ettt.FIBU_Belegnummernkreis = DB.Reader("FIBU_Belegnummernkreis").ToString
                        End If
                        If Not DB.Reader.IsDBNull(7) Then
                            ettt.FIBU_Buchungstext = DB.Reader("FIBU_Buchungstext").ToString
                        End If
                        If Not DB.Reader.IsDBNull(8) Then
                            ettt.FIBU_Habenkonto1 = DB.Reader("FIBU_Habenkonto1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(9) Then
                            ettt.FIBU_Habenkonto2 = DB.Reader("FIBU_Habenkonto2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(10) Then
                            ettt.FIBU_Habenkonto3 = DB.Reader("FIBU_Habenkonto3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(11) Then
                            ettt.FIBU_Habenkonto4 = DB.Reader("FIBU_Habenkonto4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(12) Then
                            ettt.FIBU_Portokonto1 = DB.Reader("FIBU_Portokonto1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(13) Then
                            ettt.FIBU_Portokonto2 = DB.Reader("FIBU_Portokonto2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(14) Then
                            ettt.FIBU_Portokonto3 = DB.Reader("FIBU_Portokonto3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(15) Then
                            ettt.FIBU_Portokonto4 = DB.Reader("FIBU_Portokonto4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(16) Then
                            ettt.FIBU_Barkonto = DB.Reader("FIBU_Barkonto").ToString
                        End If
                        If Not DB.Reader.IsDBNull(17) Then
                            ettt.FIBU_CU1 = DB.Reader("FIBU_CU1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(18) Then
                            ettt.FIBU_CU2 = DB.Reader("FIBU_CU2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(19) Then
                            ettt.FIBU_CU3 = DB.Reader("FIBU_CU3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(20) Then
                            ettt.FIBU_CU4 = DB.Reader("FIBU_CU4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(21) Then
                            ettt.FIBU_CU = DB.Reader("FIBU_CU").ToString
                        End If
                        If Not DB.Reader.IsDBNull(22) Then
                            ettt.FIBU_KS1 = DB.Reader("FIBU_KS1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(23) Then
                            ettt.FIBU_KS2 = DB.Reader("FIBU_KS2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(24) Then
                            ettt.FIBU_KS3 = DB.Reader("FIBU_KS3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(25) Then
                            ettt.FIBU_KS4 = DB.Reader("FIBU_KS4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(26) Then
                            ettt.FIBU_Software = DB.Reader("FIBU_Software").ToString
                        End If
                        If Not DB.Reader.IsDBNull(27) Then
                            ettt.FIBU_DFVKennzeichen = DB.Reader("FIBU_DFVKennzeichen").ToString
                        End If
                        If Not DB.Reader.IsDBNull(28) Then
                            ettt.FIBU_Berater = DB.Reader("FIBU_Berater").ToString
                        End If
                        If Not DB.Reader.IsDBNull(29) Then
                            ettt.FIBU_Mandant = DB.Reader("FIBU_Mandant").ToString
                        End If
                        If Not DB.Reader.IsDBNull(30) Then
                            ettt.FIBU_Abrechnungsnummer = DB.Reader("FIBU_Abrechnungsnummer").ToString
                        End If
                        If Not DB.Reader.IsDBNull(31) Then
                            ettt.FIBU_AbrechnungsnummerK = DB.Reader("FIBU_AbrechnungsnummerK").ToString
                        End If
                        If Not DB.Reader.IsDBNull(32) Then
                            ettt.FIBU_Sachkontonummernlänge = DB.Reader("FIBU_Sachkontonummernlänge").ToString
                        End If
                        If Not DB.Reader.IsDBNull(33) Then
                            ettt.FIBU_ZwischenKonto = DB.Reader("FIBU_ZwischenKonto").ToString
                        End If
                        If Not DB.Reader.IsDBNull(34) Then
                            ettt.FIBU_KontoGeloeschterArtikel = DB.Reader("FIBU_KontoGeloeschterArtikel").ToString
                        End If
                        If Not DB.Reader.IsDBNull(35) Then
                            ettt.FIBU_AkontoAngeforderteAZ = DB.Reader("FIBU_AkontoAngeforderteAZ").ToString
                        End If
                        If Not DB.Reader.IsDBNull(36) Then
                            ettt.FIBU_AkontoGegenkontoAZ = DB.Reader("FIBU_AkontoGegenkontoAZ").ToString
                        End If
                        If Not DB.Reader.IsDBNull(37) Then
                            ettt.FIBU_PortoNetto = DB.Reader("FIBU_PortoNetto").ToString
                        End If
                        If Not DB.Reader.IsDBNull(38) Then
                            ettt.FIBU_KopfJN = DB.Reader("FIBU_KopfJN").ToString
                        End If
                        If Not DB.Reader.IsDBNull(39) Then
                            ettt.FIBU_POS_Netto = DB.Reader("FIBU_POS_Netto").ToString
                        End If
                        If Not DB.Reader.IsDBNull(40) Then
                            ettt.FIBU_KeinProtokoll = DB.Reader("FIBU_KeinProtokoll").ToString
                        End If
                        If Not DB.Reader.IsDBNull(41) Then
                            ettt.FIBU_Porto2konto1 = DB.Reader("FIBU_Porto2konto1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(42) Then
                            ettt.FIBU_Porto2konto2 = DB.Reader("FIBU_Porto2konto2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(43) Then
                            ettt.FIBU_Porto2konto3 = DB.Reader("FIBU_Porto2konto3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(44) Then
                            ettt.FIBU_Porto2konto4 = DB.Reader("FIBU_Porto2konto4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(45) Then
                            ettt.FIBU_Porto3konto1 = DB.Reader("FIBU_Porto3konto1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(46) Then
                            ettt.FIBU_Porto3konto2 = DB.Reader("FIBU_Porto3konto2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(47) Then
                            ettt.FIBU_Porto3konto3 = DB.Reader("FIBU_Porto3konto3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(48) Then
                            ettt.FIBU_Porto3konto4 = DB.Reader("FIBU_Porto3konto4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(49) Then
                            ettt.FIBU_Porto4konto1 = DB.Reader("FIBU_Porto4konto1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(50) Then
                            ettt.FIBU_Porto4konto2 = DB.Reader("FIBU_Porto4konto2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(51) Then
                            ettt.FIBU_Porto4konto3 = DB.Reader("FIBU_Porto4konto3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(52) Then
                            ettt.FIBU_Porto4konto4 = DB.Reader("FIBU_Porto4konto4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(53) Then
                            ettt.FIBU_FTPServer = DB.Reader("FIBU_FTPServer").ToString
                        End If
                        If Not DB.Reader.IsDBNull(54) Then
                            ettt.FIBU_FTPPort = DB.Reader("FIBU_FTPPort").ToString
                        End If
                        If Not DB.Reader.IsDBNull(55) Then
                            ettt.FIBU_FTPUsername = DB.Reader("FIBU_FTPUsername").ToString
                        End If
                        If Not DB.Reader.IsDBNull(56) Then
                            ettt.FIBU_FTPPasswort = DB.Reader("FIBU_FTPPasswort").ToString
                        End If
                        If Not DB.Reader.IsDBNull(57) Then
                            ettt.FIBU_FTPVerzeichnis = DB.Reader("FIBU_FTPVerzeichnis").ToString
                        End If
                        If Not DB.Reader.IsDBNull(58) Then
                            ' Ordinal 58 is the last position this branch reads. Columns beyond it
                            ' in the table are ignored.
                            ettt.FIBU_FTPBenutzen = DB.Reader("FIBU_FTPBenutzen").ToString
                        End If
                    Else
                        ' Each requested name is looked up on its own, so fields can come in any
                        ' order. A duplicated name just assigns the same value twice. Names
                        ' without a matching Case, such as expressions, are ignored because there
                        ' is no Case Else.
                        For Each einFeld In s
                            ' Trim removes the spaces left after each comma. Because the list was
                            ' upper-cased, any casing the caller used in sFelder matches these
                            ' labels.
                            Select Case einFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result, so the
                                    ' NULL check follows the column wherever the SELECT placed it.
                                    ' The lookup succeeds because the name came from sFelder and
                                    ' was therefore selected.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) Then
                                        ettt.Nummer = CLng(DB.Reader("Nummer"))
                                    End If
                                Case "TSTAMP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then
                                        ettt.TStamp = DB.Reader.GetDateTime("TStamp")
                                    End If
                                Case "FIBU_EMAILADRESSE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_EmailAdresse")) Then
                                        ettt.FIBU_EmailAdresse = DB.Reader("FIBU_EmailAdresse").ToString
                                    End If
                                Case "FIBU_TEILESTEUER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_TeileSteuer")) Then
                                        ettt.FIBU_TeileSteuer = DB.Reader("FIBU_TeileSteuer").ToString
                                    End If
                                Case "FIBU_KASSENKONTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KassenKonto")) Then
                                        ettt.FIBU_KassenKonto = DB.Reader("FIBU_KassenKonto").ToString
                                    End If
                                Case "FIBU_DFORMAT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_DFormat")) Then
                                        ettt.FIBU_DFormat = DB.Reader("FIBU_DFormat").ToString
                                    End If
                                Case "FIBU_BELEGNUMMERNKREIS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Belegnummernkreis")) Then
                                        ettt.FIBU_Belegnummernkreis = DB.Reader("FIBU_Belegnummernkreis").ToString
                                    End If
                                Case "FIBU_BUCHUNGSTEXT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Buchungstext")) Then
                                        ettt.FIBU_Buchungstext = DB.Reader("FIBU_Buchungstext").ToString
                                    End If
                                Case "FIBU_HABENKONTO1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Habenkonto1")) Then
                                        ettt.FIBU_Habenkonto1 = DB.Reader("FIBU_Habenkonto1").ToString
                                    End If
                                Case "FIBU_HABENKONTO2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Habenkonto2")) Then
                                        ettt.FIBU_Habenkonto2 = DB.Reader("FIBU_Habenkonto2").ToString
                                    End If
                                Case "FIBU_HABENKONTO3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Habenkonto3")) Then
                                        ettt.FIBU_Habenkonto3 = DB.Reader("FIBU_Habenkonto3").ToString
                                    End If
                                Case "FIBU_HABENKONTO4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Habenkonto4")) Then
                                        ettt.FIBU_Habenkonto4 = DB.Reader("FIBU_Habenkonto4").ToString
                                    End If
                                Case "FIBU_PORTOKONTO1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Portokonto1")) Then
                                        ettt.FIBU_Portokonto1 = DB.Reader("FIBU_Portokonto1").ToString
                                    End If
                                Case "FIBU_PORTOKONTO2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Portokonto2")) Then
                                        ettt.FIBU_Portokonto2 = DB.Reader("FIBU_Portokonto2").ToString
                                    End If
                                Case "FIBU_PORTOKONTO3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Portokonto3")) Then
                                        ettt.FIBU_Portokonto3 = DB.Reader("FIBU_Portokonto3").ToString
                                    End If
                                Case "FIBU_PORTOKONTO4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Portokonto4")) Then
                                        ettt.FIBU_Portokonto4 = DB.Reader("FIBU_Portokonto4").ToString
                                    End If
                                Case "FIBU_BARKONTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Barkonto")) Then
                                        ettt.FIBU_Barkonto = DB.Reader("FIBU_Barkonto").ToString
                                    End If
                                Case "FIBU_CU1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_CU1")) Then
                                        ettt.FIBU_CU1 = DB.Reader("FIBU_CU1").ToString
                                    End If
                                Case "FIBU_CU2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_CU2")) Then
                                        ettt.FIBU_CU2 = DB.Reader("FIBU_CU2").ToString
                                    End If
                                Case "FIBU_CU3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_CU3")) Then
                                        ettt.FIBU_CU3 = DB.Reader("FIBU_CU3").ToString
                                    End If
                                Case "FIBU_CU4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_CU4")) Then
                                        ettt.FIBU_CU4 = DB.Reader("FIBU_CU4").ToString
                                    End If
                                Case "FIBU_CU"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_CU")) Then
                                        ettt.FIBU_CU = DB.Reader("FIBU_CU").ToString
                                    End If
                                Case "FIBU_KS1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KS1")) Then
                                        ettt.FIBU_KS1 = DB.Reader("FIBU_KS1").ToString
                                    End If
                                Case "FIBU_KS2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KS2")) Then
                                        ettt.FIBU_KS2 = DB.Reader("FIBU_KS2").ToString
                                    End If
                                Case "FIBU_KS3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KS3")) Then
                                        ettt.FIBU_KS3 = DB.Reader("FIBU_KS3").ToString
                                    End If
                                Case "FIBU_KS4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KS4")) Then
                                        ettt.FIBU_KS4 = DB.Reader("FIBU_KS4").ToString
                                    End If
                                Case "FIBU_SOFTWARE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Software")) Then
                                        ettt.FIBU_Software = DB.Reader("FIBU_Software").ToString
                                    End If
                                Case "FIBU_DFVKENNZEICHEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_DFVKennzeichen")) Then
                                        ettt.FIBU_DFVKennzeichen = DB.Reader("FIBU_DFVKennzeichen").ToString
                                    End If
                                Case "FIBU_BERATER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Berater")) Then
                                        ettt.FIBU_Berater = DB.Reader("FIBU_Berater").ToString
                                    End If
                                Case "FIBU_MANDANT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Mandant")) Then
                                        ettt.FIBU_Mandant = DB.Reader("FIBU_Mandant").ToString
                                    End If
                                Case "FIBU_ABRECHNUNGSNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Abrechnungsnummer")) Then
                                        ettt.FIBU_Abrechnungsnummer = DB.Reader("FIBU_Abrechnungsnummer").ToString
                                    End If
                                Case "FIBU_ABRECHNUNGSNUMMERK"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_AbrechnungsnummerK")) Then
                                        ettt.FIBU_AbrechnungsnummerK = DB.Reader("FIBU_AbrechnungsnummerK").ToString
                                    End If
                                ' The label uses Ä because the field text went through ToUpper. A
                                ' label written with ä would never match.
                                Case "FIBU_SACHKONTONUMMERNLÄNGE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Sachkontonummernlänge")) Then
                                        ettt.FIBU_Sachkontonummernlänge = DB.Reader("FIBU_Sachkontonummernlänge").ToString
                                    End If
                                Case "FIBU_ZWISCHENKONTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_ZwischenKonto")) Then
                                        ettt.FIBU_ZwischenKonto = DB.Reader("FIBU_ZwischenKonto").ToString
                                    End If
                                Case "FIBU_KONTOGELOESCHTERARTIKEL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KontoGeloeschterArtikel")) Then
                                        ettt.FIBU_KontoGeloeschterArtikel = DB.Reader("FIBU_KontoGeloeschterArtikel").ToString
                                    End If
                                Case "FIBU_AKONTOANGEFORDERTEAZ"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_AkontoAngeforderteAZ")) Then
                                        ettt.FIBU_AkontoAngeforderteAZ = DB.Reader("FIBU_AkontoAngeforderteAZ").ToString
                                    End If
                                Case "FIBU_AKONTOGEGENKONTOAZ"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_AkontoGegenkontoAZ")) Then
                                        ettt.FIBU_AkontoGegenkontoAZ = DB.Reader("FIBU_AkontoGegenkontoAZ").ToString
                                    End If
                                Case "FIBU_PORTONETTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_PortoNetto")) Then
                                        ettt.FIBU_PortoNetto = DB.Reader("FIBU_PortoNetto").ToString
                                    End If
                                Case "FIBU_KOPFJN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KopfJN")) Then
                                        ettt.FIBU_KopfJN = DB.Reader("FIBU_KopfJN").ToString
                                    End If
                                Case "FIBU_POS_NETTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_POS_Netto")) Then
                                        ettt.FIBU_POS_Netto = DB.Reader("FIBU_POS_Netto").ToString
                                    End If
                                Case "FIBU_KEINPROTOKOLL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_KeinProtokoll")) Then
                                        ettt.FIBU_KeinProtokoll = DB.Reader("FIBU_KeinProtokoll").ToString
                                    End If
                                Case "FIBU_PORTO2KONTO1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto2konto1")) Then
                                        ettt.FIBU_Porto2konto1 = DB.Reader("FIBU_Porto2konto1").ToString
                                    End If
                                Case "FIBU_PORTO2KONTO2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto2konto2")) Then
                                        ettt.FIBU_Porto2konto2 = DB.Reader("FIBU_Porto2konto2").ToString
                                    End If
                                Case "FIBU_PORTO2KONTO3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto2konto3")) Then
                                        ettt.FIBU_Porto2konto3 = DB.Reader("FIBU_Porto2konto3").ToString
                                    End If
                                Case "FIBU_PORTO2KONTO4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto2konto4")) Then
                                        ettt.FIBU_Porto2konto4 = DB.Reader("FIBU_Porto2konto4").ToString
                                    End If
                                Case "FIBU_PORTO3KONTO1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto3konto1")) Then
                                        ettt.FIBU_Porto3konto1 = DB.Reader("FIBU_Porto3konto1").ToString
                                    End If
                                Case "FIBU_PORTO3KONTO2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto3konto2")) Then
                                        ettt.FIBU_Porto3konto2 = DB.Reader("FIBU_Porto3konto2").ToString
                                    End If
                                Case "FIBU_PORTO3KONTO3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto3konto3")) Then
                                        ettt.FIBU_Porto3konto3 = DB.Reader("FIBU_Porto3konto3").ToString
                                    End If
                                Case "FIBU_PORTO3KONTO4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto3konto4")) Then
                                        ettt.FIBU_Porto3konto4 = DB.Reader("FIBU_Porto3konto4").ToString
                                    End If
                                Case "FIBU_PORTO4KONTO1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto4konto1")) Then
                                        ettt.FIBU_Porto4konto1 = DB.Reader("FIBU_Porto4konto1").ToString
                                    End If
                                Case "FIBU_PORTO4KONTO2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto4konto2")) Then
                                        ettt.FIBU_Porto4konto2 = DB.Reader("FIBU_Porto4konto2").ToString
                                    End If
                                Case "FIBU_PORTO4KONTO3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto4konto3")) Then
                                        ettt.FIBU_Porto4konto3 = DB.Reader("FIBU_Porto4konto3").ToString
                                    End If
                                Case "FIBU_PORTO4KONTO4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_Porto4konto4")) Then
                                        ettt.FIBU_Porto4konto4 = DB.Reader("FIBU_Porto4konto4").ToString
                                    End If
                                Case "FIBU_FTPSERVER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_FTPServer")) Then
                                        ettt.FIBU_FTPServer = DB.Reader("FIBU_FTPServer").ToString
                                    End If
                                Case "FIBU_FTPPORT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_FTPPort")) Then
                                        ettt.FIBU_FTPPort = DB.Reader("FIBU_FTPPort").ToString
                                    End If
                                Case "FIBU_FTPUSERNAME"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_FTPUsername")) Then
                                        ettt.FIBU_FTPUsername = DB.Reader("FIBU_FTPUsername").ToString
                                    End If
                                Case "FIBU_FTPPASSWORT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_FTPPasswort")) Then
                                        ettt.FIBU_FTPPasswort = DB.Reader("FIBU_FTPPasswort").ToString
                                    End If
                                Case "FIBU_FTPVERZEICHNIS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_FTPVerzeichnis")) Then
                                        ettt.FIBU_FTPVerzeichnis = DB.Reader("FIBU_FTPVerzeichnis").ToString
                                    End If
                                Case "FIBU_FTPBENUTZEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU_FTPBenutzen")) Then
                                        ettt.FIBU_FTPBenutzen = DB.Reader("FIBU_FTPBenutzen").ToString
                                    End If
                            End Select
                        Next
                    End If
                    ' Each item records the Database it was loaded from, taken unchanged from the
                    ' argument, which may be Nothing.
                    ettt.Database = Datenbank
                    ' Items are added only after they are fully filled, so anything watching the
                    ' collection's add notification sees complete objects.
                    Liste.Add(ettt)
                End While
            End If
        End Using
        ' A new collection is created on every call, and nothing in this class keeps a reference
        ' to it afterwards.
        Return Liste
    End Function
    ''' <summary>
    ''' Escapes a value for use inside single quotes in the statements Update builds.
    ''' MySqlHelper.EscapeString puts a backslash before quotes and backslashes: Kasse'1 becomes
    ''' Kasse\'1, which the server stores as Kasse'1. Nothing is returned unchanged, and the &amp;
    ''' operator in the callers then treats it as an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return MySqlHelper.EscapeString(value)
    End Function
    ''' <summary>
    ''' Saves the object as one row keyed by Nummer and returns the result of ExecuteNonQuery. Every
    ''' FIBU column is written each time. An object filled from a partial field list therefore
    ''' writes empty strings into the columns it did not load.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before any numbering, so for a new object it looks for a row
        ' with Nummer -1.
        Dim ex As Boolean = altatec.Database.MySql.existsRecord("settings2", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String
        sSQL = String.Empty
        ' An INSERT happens only when the row is missing and AnlegenWennNeu is True. The other
        ' three combinations build an UPDATE that sets all FIBU columns, rewrites Nummer with its
        ' own value and filters on that same Nummer. So a missing row with AnlegenWennNeu False
        ' gets an UPDATE that matches nothing.
        If ex = False And AnlegenWennNeu = True Then
            'Insert
            If Nummer = -1 Then
                ' A new number is drawn only for the -1 sentinel. It comes from ZählerID on the
                ' given Database, or on a newly constructed one when Datenbank is Nothing. It is
                ' stored through the property before the INSERT text is built, so the statement
                ' and the object share the key, and later Update or Delete calls reach this row.
                ' An object with any other number is inserted under that number.
                Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("settings2")
            End If
            ' The column list and the VALUES list are paired by position: Nummer first, then the
            ' 57 FIBU columns in field order, with TStamp left out. Adding or moving a column
            ' means editing both lists at the same place. Nummer goes in unquoted as a number.
            ' Every string is quoted after SqlText, so a field left Nothing is stored as ''.
            sSQL = "INSERT INTO settings2(Nummer, " &
"FIBU_EmailAdresse, " &
"FIBU_TeileSteuer, " &
"FIBU_KassenKonto, " &
"FIBU_DFormat, " &
"FIBU_Belegnummernkreis, " &
"FIBU_Buchungstext, " &
"FIBU_Habenkonto1, " &
"FIBU_Habenkonto2, " &
"FIBU_Habenkonto3, " &
"FIBU_Habenkonto4, " &
"FIBU_Portokonto1, " &
"FIBU_Portokonto2, " &
"FIBU_Portokonto3, " &
"FIBU_Portokonto4, " &
"FIBU_Barkonto, " &
"FIBU_CU1, " &
"FIBU_CU2, " &
"FIBU_CU3, " &
"FIBU_CU4, " &
"FIBU_CU, " &
"FIBU_KS1, " &
"FIBU_KS2, " &
"FIBU_KS3, " &
"FIBU_KS4, " &
"FIBU_Software, " &
"FIBU_DFVKennzeichen, " &
"FIBU_Berater, " &
"FIBU_Mandant, " &
"FIBU_Abrechnungsnummer, " &
"FIBU_AbrechnungsnummerK, " &
"FIBU_Sachkontonummernlänge, " &
"FIBU_ZwischenKonto, " &
"FIBU_KontoGeloeschterArtikel, " &
"FIBU_AkontoAngeforderteAZ, " &
"FIBU_AkontoGegenkontoAZ, " &
"FIBU_PortoNetto, " &
"FIBU_KopfJN, " &
"FIBU_POS_Netto, " &
"FIBU_KeinProtokoll, " &
"FIBU_Porto2konto1, " &
"FIBU_Porto2konto2, " &
"FIBU_Porto2konto3, " &
"FIBU_Porto2konto4, " &
"FIBU_Porto3konto1, " &
"FIBU_Porto3konto2, " &
"FIBU_Porto3konto3, " &
"FIBU_Porto3konto4, " &
"FIBU_Porto4konto1, " &
"FIBU_Porto4konto2, " &
"FIBU_Porto4konto3, " &
"FIBU_Porto4konto4, " &
"FIBU_FTPServer, " &
"FIBU_FTPPort, " &
"FIBU_FTPUsername, " &
"FIBU_FTPPasswort, " &
"FIBU_FTPVerzeichnis, " &
"FIBU_FTPBenutzen" &
") VALUES (" & Nummer & ", '" & SqlText(FIBU_EmailAdresse) & "', '" & SqlText(FIBU_TeileSteuer) & "', '" & SqlText(FIBU_KassenKonto) & "', '" & SqlText(FIBU_DFormat) & "', '" & SqlText(FIBU_Belegnummernkreis) & "', '" & SqlText(FIBU_Buchungstext) & "', '" & SqlText(FIBU_Habenkonto1) & "', '" & SqlText(FIBU_Habenkonto2) & "', '" & SqlText(FIBU_Habenkonto3) & "', '" & SqlText(FIBU_Habenkonto4) & "', '" & SqlText(FIBU_Portokonto1) & "', '" & SqlText(FIBU_Portokonto2) & "', '" & SqlText(FIBU_Portokonto3) & "', '" & SqlText(FIBU_Portokonto4) & "', '" & SqlText(FIBU_Barkonto) & "', '" & SqlText(FIBU_CU1) & "', '" & SqlText(FIBU_CU2) & "', '" & SqlText(FIBU_CU3) & "', '" & SqlText(FIBU_CU4) & "', '" & SqlText(FIBU_CU) & "', '" & SqlText(FIBU_KS1) & "', '" & SqlText(FIBU_KS2) & "', '" & SqlText(FIBU_KS3) & "', '" & SqlText(FIBU_KS4) & "', '" & SqlText(FIBU_Software) & "', '" & SqlText(FIBU_DFVKennzeichen) & "', '" & SqlText(FIBU_Berater) & "', '" & SqlText(FIBU_Mandant) & "', '" & SqlText(FIBU_Abrechnungsnummer) & "', '" & SqlText(FIBU_AbrechnungsnummerK) & "', '" & SqlText(FIBU_Sachkontonummernlänge) & "', '" & SqlText(FIBU_ZwischenKonto) & "', '" & SqlText(FIBU_KontoGeloeschterArtikel) & "', '" & SqlText(FIBU_AkontoAngeforderteAZ) & "', '" & SqlText(FIBU_AkontoGegenkontoAZ) & "', '" & SqlText(FIBU_PortoNetto) & "', '" & SqlText(FIBU_KopfJN) & "', '" & SqlText(FIBU_POS_Netto) & "', '" & SqlText(FIBU_KeinProtokoll) & "', '" & SqlText(FIBU_Porto2konto1) & "', '" & SqlText(FIBU_Porto2konto2) & "', '" & SqlText(FIBU_Porto2konto3) & "', '" & SqlText(FIBU_Porto2konto4) & "', '" & SqlText(FIBU_Porto3konto1) & "', '" & SqlText(FIBU_Porto3konto2) & "', '" & SqlText(FIBU_Porto3konto3) & "', '" & SqlText(FIBU_Porto3konto4) & "', '" & SqlText(FIBU_Porto4konto1) & "', '" & SqlText(FIBU_Porto4konto2) & "', '" & SqlText(FIBU_Porto4konto3) & "', '" & SqlText(FIBU_Porto4konto4) & "', '" & SqlText(FIBU_FTPServer) & "', '" & SqlText(FIBU_FTPPort) & "', '" & SqlText(FIBU_FTPUsername) & "', '" & SqlText(FIBU_FTPPasswort) & "', '" & SqlText(FIBU_FTPVerzeichnis) & "', '" & SqlText(FIBU_FTPBenutzen) & "');"
        Else
            'Update
            sSQL = "UPDATE settings2 SET Nummer = " & Nummer & ", " &
"FIBU_EmailAdresse = '" & SqlText(FIBU_EmailAdresse) & "', " &
"FIBU_TeileSteuer = '" & SqlText(FIBU_TeileSteuer) & "', " &
"FIBU_KassenKonto = '" & SqlText(FIBU_KassenKonto) & "', " &
"FIBU_DFormat = '" & SqlText(FIBU_DFormat) & "', " &
"FIBU_Belegnummernkreis = '" & SqlText(FIBU_Belegnummernkreis) & "', " &
"FIBU_Buchungstext = '" & SqlText(FIBU_Buchungstext) & "', " &
"FIBU_Habenkonto1 = '" & SqlText(FIBU_Habenkonto1) & "', " &
"FIBU_Habenkonto2 = '" & SqlText(FIBU_Habenkonto2) & "', " &
"FIBU_Habenkonto3 = '" & SqlText(FIBU_Habenkonto3) & "', " &
"FIBU_Habenkonto4 = '" & SqlText(FIBU_Habenkonto4) & "', " &
"FIBU_Portokonto1 = '" & SqlText(FIBU_Portokonto1) & "', " &
"FIBU_Portokonto2 = '" & SqlText(FIBU_Portokonto2) & "', " &
"FIBU_Portokonto3 = '" & SqlText(FIBU_Portokonto3) & "', " &
"FIBU_Portokonto4 = '" & SqlText(FIBU_Portokonto4) & "', " &
"FIBU_Barkonto = '" & SqlText(FIBU_Barkonto) & "', " &
"FIBU_CU1 = '" & SqlText(FIBU_CU1) & "', " &
"FIBU_CU2 = '" & SqlText(FIBU_CU2) & "', " &
"FIBU_CU3 = '" & SqlText(FIBU_CU3) & "', " &
"FIBU_CU4 = '" & SqlText(FIBU_CU4) & "', " &
"FIBU_CU = '" & SqlText(FIBU_CU) & "', " &
"FIBU_KS1 = '" & SqlText(FIBU_KS1) & "', " &
"FIBU_KS2 = '" & SqlText(FIBU_KS2) & "', " &
"FIBU_KS3 = '" & SqlText(FIBU_KS3) & "', " &
"FIBU_KS4 = '" & SqlText(FIBU_KS4) & "', " &
"FIBU_Software = '" & SqlText(FIBU_Software) & "', " &
"FIBU_DFVKennzeichen = '" & SqlText(FIBU_DFVKennzeichen) & "', " &
"FIBU_Berater = '" & SqlText(FIBU_Berater) & "', " &
"FIBU_Mandant = '" & SqlText(FIBU_Mandant) & "', " &
"FIBU_Abrechnungsnummer = '" & SqlText(FIBU_Abrechnungsnummer) & "', " &
"FIBU_AbrechnungsnummerK = '" & SqlText(FIBU_AbrechnungsnummerK) & "', " &
"FIBU_Sachkontonummernlänge = '" & SqlText(FIBU_Sachkontonummernlänge) & "', " &
"FIBU_ZwischenKonto = '" & SqlText(FIBU_ZwischenKonto) & "', " &
"FIBU_KontoGeloeschterArtikel = '" & SqlText(FIBU_KontoGeloeschterArtikel) & "', " &
"FIBU_AkontoAngeforderteAZ = '" & SqlText(FIBU_AkontoAngeforderteAZ) & "', " &
"FIBU_AkontoGegenkontoAZ = '" & SqlText(FIBU_AkontoGegenkontoAZ) & "', " &
"FIBU_PortoNetto = '" & SqlText(FIBU_PortoNetto) & "', " &
"FIBU_KopfJN = '" & SqlText(FIBU_KopfJN) & "', " &
"FIBU_POS_Netto = '" & SqlText(FIBU_POS_Netto) & "', " &
"FIBU_KeinProtokoll = '" & SqlText(FIBU_KeinProtokoll) & "', " &
"FIBU_Porto2konto1 = '" & SqlText(FIBU_Porto2konto1) & "', " &
"FIBU_Porto2konto2 = '" & SqlText(FIBU_Porto2konto2) & "', " &
"FIBU_Porto2konto3 = '" & SqlText(FIBU_Porto2konto3) & "', " &
"FIBU_Porto2konto4 = '" & SqlText(FIBU_Porto2konto4) & "', " &
"FIBU_Porto3konto1 = '" & SqlText(FIBU_Porto3konto1) & "', " &
"FIBU_Porto3konto2 = '" & SqlText(FIBU_Porto3konto2) & "', " &
"FIBU_Porto3konto3 = '" & SqlText(FIBU_Porto3konto3) & "', " &
"FIBU_Porto3konto4 = '" & SqlText(FIBU_Porto3konto4) & "', " &
"FIBU_Porto4konto1 = '" & SqlText(FIBU_Porto4konto1) & "', " &
"FIBU_Porto4konto2 = '" & SqlText(FIBU_Porto4konto2) & "', " &
"FIBU_Porto4konto3 = '" & SqlText(FIBU_Porto4konto3) & "', " &
"FIBU_Porto4konto4 = '" & SqlText(FIBU_Porto4konto4) & "', " &
"FIBU_FTPServer = '" & SqlText(FIBU_FTPServer) & "', " &
"FIBU_FTPPort = '" & SqlText(FIBU_FTPPort) & "', " &
"FIBU_FTPUsername = '" & SqlText(FIBU_FTPUsername) & "', " &
"FIBU_FTPPasswort = '" & SqlText(FIBU_FTPPasswort) & "', " &
"FIBU_FTPVerzeichnis = '" & SqlText(FIBU_FTPVerzeichnis) & "', " &
"FIBU_FTPBenutzen = '" & SqlText(FIBU_FTPBenutzen) & "' " &
"WHERE Nummer = " & Nummer & ";"
        End If
        ' Runs whichever statement was built and passes back the helper's Boolean. On the insert
        ' path Nummer has already been changed on the object, even if the statement then fails.
        Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)
    End Function
    ''' <summary>
    ''' Deletes the row whose key equals this object's Nummer and returns ExecuteNonQuery's result.
    ''' The object's fields stay as they are. A later Update with AnlegenWennNeu True finds no row
    ''' and, since Nummer is no longer -1, inserts it again under the same number. An object never
    ''' saved still holds -1, so the statement targets Nummer = -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM settings2 WHERE Nummer = " & Nummer, Datenbank)
    End Function
#End Region

End Class
