Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel
Imports altatec.Database

Public Class korrespondenz
    Inherits altatec.MVVM.EntitieBase

#Region "Variabelen"
    ''' <summary>
    ''' Starts at -1 so that an object made by the parameterless constructor reaches Update without
    ''' a key; Update then swaps -1 for a number from ZählerID before it builds the INSERT. A row
    ''' loaded with a NULL Nummer column also keeps -1, because the loader assigns a property only
    ''' when its column is not null.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Backing value for ALTATECNummer. The long constructor fills it from its parameter
    ''' emisnummer. Getkorrespondenz accepts both EMISNUMMER and ALTATECNUMMER as requested field
    ''' names for it, and in both cases it reads the column named ALTATECNummer.
    ''' </summary>
    Private _ALTATECNummer As Long
    ''' <summary>
    ''' String fields such as this one stay Nothing until set. Update sends every string through
    ''' SqlText and wraps it in single quotes. A Nothing value becomes the empty literal '' because
    ''' VB's &amp; operator treats Nothing as empty text.
    ''' </summary>
    Private _Betreff As String
    Private _Bemerkungen As String
    ''' <summary>
    ''' Date fields default to Date.MinValue when they are never set or when the column is NULL.
    ''' Update hands them to SqlDatum and quotes the result, so an unset date is still written as
    ''' whatever SqlDatum makes of MinValue.
    ''' </summary>
    Private _Uhrzeit As Date
    Private _WordPfad_TelefaxNummer As String
    Private _Cc As String
    Private _Anwender As String
    Private _Anwender_Telefon As String
    Private _Anwender_Telefax As String
    Private _Adresse As String
    Private _KZ As String
    Private _WAV As String
    ''' <summary>
    ''' Integer and Long fields like this one are written without quotes. Their plain numeric text
    ''' is joined straight into the statement, so no escaping applies to them.
    ''' </summary>
    Private _Privat As Integer
    Private _Anschrift As String
    ''' <summary>
    ''' Unlike Uhrzeit and the three DATUM_ fields, this date-named value is a String. It is read
    ''' with ToString and written quoted through SqlText, so no date parsing or date formatting
    ''' happens for it in this class.
    ''' </summary>
    Private _Datum As String
    Private _ASP As String
    Private _Projektnummer As String
    Private _SicherheitsStufe As Integer
    ''' <summary>
    ''' Ue48, Ue49 and Ue50 are Long values. The loader converts them with CLng, and Update writes
    ''' them unquoted.
    ''' </summary>
    Private _Ue48 As Long
    Private _Ue49 As Long
    Private _Ue50 As Long
    Private _DruckArt As String
    Private _ImportiertJN As Integer
    Private _ASPNr As Long
    Private _MSGID As String
    Private _Anwender_Mobil As String
    Private _Anwender_Email As String
    Private _Anwender_Titel As String
    Private _Anwender_Abteilung As String
    Private _Anwender_Zeichen As String
    Private _Sprache As String
    Private _eText As String
    Private _eHTMLText As String
    Private _eFrom As String
    Private _eTo As String
    Private _eCc As String
    Private _eBCc As String
    Private _eReturnPath As String
    Private _eReplyTo As String
    ''' <summary>
    ''' Also kept as a String rather than a Date, so it goes through SqlText like the other
    ''' e-prefixed text fields and is never run through SqlDatum.
    ''' </summary>
    Private _eDate As String
    Private _MessageID As String
    Private _Importance As String
    Private _AttachmentFiles As String
    Private _AttachDir As String
    Private _ePfad As String
    Private _UnGelesenJN As Integer
    Private _COMPUTER As String
    Private _STATUS As String
    Private _DATUM_Erstelle As Date
    Private _DATUM_Senden As Date
    Private _DATUM_Fertig As Date
    Private _SMTP_USER As String
    Private _SMTP_PWD As String
    Private _SMTP_SERVER As String
    Private _SMTP_EMAIL As String
    Private _SMTP_EMAILANTWORT As String
    Private _EMAIL_HTML_JN As Integer
    Private _EMAIL_SHTML_JN As Integer
    Private _Profilname As String
    Private _HohePrio As Integer
    Private _GeantwortetJN As Integer
    Private _WeitergeleitetJN As Integer
    ''' <summary>
    ''' Only Getkorrespondenz fills this field. Neither the INSERT nor the UPDATE statement in
    ''' Update lists the TStamp column, so assigning TStamp in code is not written back by this
    ''' class.
    ''' </summary>
    Private _TStamp As Date
    Private _InterneBemerkungen As String
    Private _SpamPrio As Long
    Private _GeprueftJN As Integer
    ''' <summary>
    ''' The lower-case name is used in four places: this field, the property, the ATTACHMENTJN
    ''' Select Case label, and the column name "attachmentjn" passed to the reader. All of them must
    ''' change together when the name changes.
    ''' </summary>
    Private _attachmentjn As Integer
#End Region

#Region "Properties"
    ''' <summary>
    ''' Leaves every field at its default, with Nummer at -1. Getkorrespondenz creates one object
    ''' per row with this constructor and then assigns only the non-null columns through the
    ''' property setters.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Assigns all 68 backing fields directly rather than through the properties, so no
    ''' NotifyPropertyChanged call is made while the object is built. The parameters follow the
    ''' field order. Because most of them are String, passing two of them in swapped order still
    ''' compiles and only shows up as wrong data.
    ''' </summary>
    Public Sub New(
                    ByVal nummer As Long,
                    ByVal emisnummer As Long,
                    ByVal betreff As String,
                    ByVal bemerkungen As String,
                    ByVal uhrzeit As Date,
                    ByVal wordpfad_telefaxnummer As String,
                    ByVal cc As String,
                    ByVal anwender As String,
                    ByVal anwender_telefon As String,
                    ByVal anwender_telefax As String,
                    ByVal adresse As String,
                    ByVal kz As String,
                    ByVal wav As String,
                    ByVal privat As Integer,
                    ByVal anschrift As String,
                    ByVal datum As String,
                    ByVal asp As String,
                    ByVal projektnummer As String,
                    ByVal sicherheitsstufe As Integer,
                    ByVal ue48 As Long,
                    ByVal ue49 As Long,
                    ByVal ue50 As Long,
                    ByVal druckart As String,
                    ByVal importiertjn As Integer,
                    ByVal aspnr As Long,
                    ByVal msgid As String,
                    ByVal anwender_mobil As String,
                    ByVal anwender_email As String,
                    ByVal anwender_titel As String,
                    ByVal anwender_abteilung As String,
                    ByVal anwender_zeichen As String,
                    ByVal sprache As String,
                    ByVal etext As String,
                    ByVal ehtmltext As String,
                    ByVal efrom As String,
                    ByVal eto As String,
                    ByVal ecc As String,
                    ByVal ebcc As String,
                    ByVal ereturnpath As String,
                    ByVal ereplyto As String,
                    ByVal edate As String,
                    ByVal messageid As String,
                    ByVal importance As String,
                    ByVal attachmentfiles As String,
                    ByVal attachdir As String,
                    ByVal epfad As String,
                    ByVal ungelesenjn As Integer,
                    ByVal computer As String,
                    ByVal status As String,
                    ByVal datum_erstelle As Date,
                    ByVal datum_senden As Date,
                    ByVal datum_fertig As Date,
                    ByVal smtp_user As String,
                    ByVal smtp_pwd As String,
                    ByVal smtp_server As String,
                    ByVal smtp_email As String,
                    ByVal smtp_emailantwort As String,
                    ByVal email_html_jn As Integer,
                    ByVal email_shtml_jn As Integer,
                    ByVal profilname As String,
                    ByVal hoheprio As Integer,
                    ByVal geantwortetjn As Integer,
                    ByVal weitergeleitetjn As Integer,
                    ByVal tstamp As Date,
                    ByVal internebemerkungen As String,
                    ByVal spamprio As Long,
                    ByVal geprueftjn As Integer,
                    ByVal attachmentjn As Integer
                    )
        MyBase.New()
        With Me
            ._Nummer = nummer
            ' The parameter name and the field name differ here. The value passed as emisnummer
            ' becomes ALTATECNummer, and Update later writes it as the ALTATECNummer column.
            ._ALTATECNummer = emisnummer
            ._Betreff = betreff
            ._Bemerkungen = bemerkungen
            ._Uhrzeit = uhrzeit
            ._WordPfad_TelefaxNummer = wordpfad_telefaxnummer
            ._Cc = cc
            ._Anwender = anwender
            ._Anwender_Telefon = anwender_telefon
            ._Anwender_Telefax = anwender_telefax
            ._Adresse = adresse
            ._KZ = kz
            ._WAV = wav
            ._Privat = privat
            ._Anschrift = anschrift
            ._Datum = datum
            ._ASP = asp
            ._Projektnummer = projektnummer
            ._SicherheitsStufe = sicherheitsstufe
            ._Ue48 = ue48
            ._Ue49 = ue49
            ._Ue50 = ue50
            ._DruckArt = druckart
            ._ImportiertJN = importiertjn
            ._ASPNr = aspnr
            ._MSGID = msgid
            ._Anwender_Mobil = anwender_mobil
            ._Anwender_Email = anwender_email
            ._Anwender_Titel = anwender_titel
            ._Anwender_Abteilung = anwender_abteilung
            ._Anwender_Zeichen = anwender_zeichen
            ._Sprache = sprache
            ._eText = etext
            ._eHTMLText = ehtmltext
            ._eFrom = efrom
            ._eTo = eto
            ._eCc = ecc
            ._eBCc = ebcc
            ._eReturnPath = ereturnpath
            ._eReplyTo = ereplyto
            ._eDate = edate
            ._MessageID = messageid
            ._Importance = importance
            ._AttachmentFiles = attachmentfiles
            ._AttachDir = attachdir
            ._ePfad = epfad
            ._UnGelesenJN = ungelesenjn
            ._COMPUTER = computer
            ._STATUS = status
            ._DATUM_Erstelle = datum_erstelle
            ._DATUM_Senden = datum_senden
            ._DATUM_Fertig = datum_fertig
            ._SMTP_USER = smtp_user
            ._SMTP_PWD = smtp_pwd
            ._SMTP_SERVER = smtp_server
            ._SMTP_EMAIL = smtp_email
            ._SMTP_EMAILANTWORT = smtp_emailantwort
            ._EMAIL_HTML_JN = email_html_jn
            ._EMAIL_SHTML_JN = email_shtml_jn
            ._Profilname = profilname
            ._HohePrio = hoheprio
            ._GeantwortetJN = geantwortetjn
            ._WeitergeleitetJN = weitergeleitetjn
            ._TStamp = tstamp
            ._InterneBemerkungen = internebemerkungen
            ._SpamPrio = spamprio
            ._GeprueftJN = geprueftjn
            ._attachmentjn = attachmentjn
        End With
    End Sub

    ''' <summary>
    ''' Nummer is the record key for this class. Update tests existence with it and uses it in the
    ''' UPDATE's WHERE clause, and Delete removes the row that carries it. A value of -1 means no
    ''' key has been drawn yet.
    ''' </summary>
    Public Property Nummer As Long
        Set(ByVal value As Long)
            ' Every setter in this class stores the value and then notifies. There is no
            ' comparison with the old value, so assigning the same value again still calls
            ' NotifyPropertyChanged, and loading a row notifies once per non-null column.
            _Nummer = value
            ' The property name is passed as a string literal. When a property is renamed, its
            ' literal has to be renamed too, or the notification carries a name that no longer
            ' exists on the class.
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get
    End Property
    ''' <summary>
    ''' Set by the loader from the ALTATECNummer column when the field list asks for either
    ''' ALTATECNUMMER or EMISNUMMER, or when all fields are loaded.
    ''' </summary>
    Public Property ALTATECNummer As Long
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
        Get
            Return _ALTATECNummer
        End Get
    End Property
    Public Property Betreff As String
        Set(ByVal value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
        Get
            Return _Betreff
        End Get
    End Property
    Public Property Bemerkungen As String
        Set(ByVal value As String)
            _Bemerkungen = value
            NotifyPropertyChanged("Bemerkungen")
        End Set
        Get
            Return _Bemerkungen
        End Get
    End Property
    ''' <summary>
    ''' Update writes this value through SqlDatum in both the INSERT and the UPDATE. If it is never
    ''' assigned, Date.MinValue is sent.
    ''' </summary>
    Public Property Uhrzeit As Date
        Set(ByVal value As Date)
            _Uhrzeit = value
            NotifyPropertyChanged("Uhrzeit")
        End Set
        Get
            Return _Uhrzeit
        End Get
    End Property
    Public Property WordPfad_TelefaxNummer As String
        Set(ByVal value As String)
            _WordPfad_TelefaxNummer = value
            NotifyPropertyChanged("WordPfad_TelefaxNummer")
        End Set
        Get
            Return _WordPfad_TelefaxNummer
        End Get
    End Property
    Public Property Cc As String
        Set(ByVal value As String)
            _Cc = value
            NotifyPropertyChanged("Cc")
        End Set
        Get
            Return _Cc
        End Get
    End Property
    Public Property Anwender As String
        Set(ByVal value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
        Get
            Return _Anwender
        End Get
    End Property
    Public Property Anwender_Telefon As String
        Set(ByVal value As String)
            _Anwender_Telefon = value
            NotifyPropertyChanged("Anwender_Telefon")
        End Set
        Get
            Return _Anwender_Telefon
        End Get
    End Property
    Public Property Anwender_Telefax As String
        Set(ByVal value As String)
            _Anwender_Telefax = value
            NotifyPropertyChanged("Anwender_Telefax")
        End Set
        Get
            Return _Anwender_Telefax
        End Get
    End Property
    Public Property Adresse As String
        Set(ByVal value As String)
            _Adresse = value
            NotifyPropertyChanged("Adresse")
        End Set
        Get
            Return _Adresse
        End Get
    End Property
    Public Property KZ As String
        Set(ByVal value As String)
            _KZ = value
            NotifyPropertyChanged("KZ")
        End Set
        Get
            Return _KZ
        End Get
    End Property
    Public Property WAV As String
        Set(ByVal value As String)
            _WAV = value
            NotifyPropertyChanged("WAV")
        End Set
        Get
            Return _WAV
        End Get
    End Property
    ''' <summary>
    ''' The loader fills this with CInt. A stored value outside the Integer range, or one that is
    ''' not numeric, makes CInt throw and ends the whole load.
    ''' </summary>
    Public Property Privat As Integer
        Set(ByVal value As Integer)
            _Privat = value
            NotifyPropertyChanged("Privat")
        End Set
        Get
            Return _Privat
        End Get
    End Property
    Public Property Anschrift As String
        Set(ByVal value As String)
            _Anschrift = value
            NotifyPropertyChanged("Anschrift")
        End Set
        Get
            Return _Anschrift
        End Get
    End Property
    ''' <summary>
    ''' A String despite its name. The loader stores the column's ToString text as it is, and Update
    ''' writes it back quoted through SqlText, so its format is whatever the database column text
    ''' looks like.
    ''' </summary>
    Public Property Datum As String
        Set(ByVal value As String)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
        Get
            Return _Datum
        End Get
    End Property
    Public Property ASP As String
        Set(ByVal value As String)
            _ASP = value
            NotifyPropertyChanged("ASP")
        End Set
        Get
            Return _ASP
        End Get
    End Property
    Public Property Projektnummer As String
        Set(ByVal value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
        Get
            Return _Projektnummer
        End Get
    End Property
    ''' <summary>
    ''' Integer. It is read with CInt and written unquoted, like the other Integer fields.
    ''' </summary>
    Public Property SicherheitsStufe As Integer
        Set(ByVal value As Integer)
            _SicherheitsStufe = value
            NotifyPropertyChanged("SicherheitsStufe")
        End Set
        Get
            Return _SicherheitsStufe
        End Get
    End Property
    Public Property Ue48 As Long
        Set(ByVal value As Long)
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
        Get
            Return _Ue48
        End Get
    End Property
    Public Property Ue49 As Long
        Set(ByVal value As Long)
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
        Get
            Return _Ue49
        End Get
    End Property
    Public Property Ue50 As Long
        Set(ByVal value As Long)
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
        Get
            Return _Ue50
        End Get
    End Property
    Public Property DruckArt As String
        Set(ByVal value As String)
            _DruckArt = value
            NotifyPropertyChanged("DruckArt")
        End Set
        Get
            Return _DruckArt
        End Get
    End Property
    ''' <summary>
    ''' Integer flag field. It is converted with CInt when read and written as a bare number, so an
    ''' unset value is stored as 0.
    ''' </summary>
    Public Property ImportiertJN As Integer
        Set(ByVal value As Integer)
            _ImportiertJN = value
            NotifyPropertyChanged("ImportiertJN")
        End Set
        Get
            Return _ImportiertJN
        End Get
    End Property
    ''' <summary>
    ''' Long. It is read with CLng and written unquoted, so its default of 0 is written as 0, not as
    ''' NULL.
    ''' </summary>
    Public Property ASPNr As Long
        Set(ByVal value As Long)
            _ASPNr = value
            NotifyPropertyChanged("ASPNr")
        End Set
        Get
            Return _ASPNr
        End Get
    End Property
    Public Property MSGID As String
        Set(ByVal value As String)
            _MSGID = value
            NotifyPropertyChanged("MSGID")
        End Set
        Get
            Return _MSGID
        End Get
    End Property
    Public Property Anwender_Mobil As String
        Set(ByVal value As String)
            _Anwender_Mobil = value
            NotifyPropertyChanged("Anwender_Mobil")
        End Set
        Get
            Return _Anwender_Mobil
        End Get
    End Property
    Public Property Anwender_Email As String
        Set(ByVal value As String)
            _Anwender_Email = value
            NotifyPropertyChanged("Anwender_Email")
        End Set
        Get
            Return _Anwender_Email
        End Get
    End Property
    Public Property Anwender_Titel As String
        Set(ByVal value As String)
            _Anwender_Titel = value
            NotifyPropertyChanged("Anwender_Titel")
        End Set
        Get
            Return _Anwender_Titel
        End Get
    End Property
    Public Property Anwender_Abteilung As String
        Set(ByVal value As String)
            _Anwender_Abteilung = value
            NotifyPropertyChanged("Anwender_Abteilung")
        End Set
        Get
            Return _Anwender_Abteilung
        End Get
    End Property
    Public Property Anwender_Zeichen As String
        Set(ByVal value As String)
            _Anwender_Zeichen = value
            NotifyPropertyChanged("Anwender_Zeichen")
        End Set
        Get
            Return _Anwender_Zeichen
        End Get
    End Property
    Public Property Sprache As String
        Set(ByVal value As String)
            _Sprache = value
            NotifyPropertyChanged("Sprache")
        End Set
        Get
            Return _Sprache
        End Get
    End Property
    ''' <summary>
    ''' Plain and HTML body text both go through SqlText. Backslashes and single quotes in the body
    ''' are doubled before the text is placed between quotes in the statement.
    ''' </summary>
    Public Property eText As String
        Set(ByVal value As String)
            _eText = value
            NotifyPropertyChanged("eText")
        End Set
        Get
            Return _eText
        End Get
    End Property
    Public Property eHTMLText As String
        Set(ByVal value As String)
            _eHTMLText = value
            NotifyPropertyChanged("eHTMLText")
        End Set
        Get
            Return _eHTMLText
        End Get
    End Property
    Public Property eFrom As String
        Set(ByVal value As String)
            _eFrom = value
            NotifyPropertyChanged("eFrom")
        End Set
        Get
            Return _eFrom
        End Get
    End Property
    Public Property eTo As String
        Set(ByVal value As String)
            _eTo = value
            NotifyPropertyChanged("eTo")
        End Set
        Get
            Return _eTo
        End Get
    End Property
    Public Property eCc As String
        Set(ByVal value As String)
            _eCc = value
            NotifyPropertyChanged("eCc")
        End Set
        Get
            Return _eCc
        End Get
    End Property
    Public Property eBCc As String
        Set(ByVal value As String)
            _eBCc = value
            NotifyPropertyChanged("eBCc")
        End Set
        Get
            Return _eBCc
        End Get
    End Property
    Public Property eReturnPath As String
        Set(ByVal value As String)
            _eReturnPath = value
            NotifyPropertyChanged("eReturnPath")
        End Set
        Get
            Return _eReturnPath
        End Get
    End Property
    Public Property eReplyTo As String
        Set(ByVal value As String)
            _eReplyTo = value
            NotifyPropertyChanged("eReplyTo")
        End Set
        Get
            Return _eReplyTo
        End Get
    End Property
    ''' <summary>
    ''' Stored as text and not as a Date, so whatever string the column holds is kept and written
    ''' back unchanged apart from SqlText escaping.
    ''' </summary>
    Public Property eDate As String
        Set(ByVal value As String)
            _eDate = value
            NotifyPropertyChanged("eDate")
        End Set
        Get
            Return _eDate
        End Get
    End Property
    Public Property MessageID As String
        Set(ByVal value As String)
            _MessageID = value
            NotifyPropertyChanged("MessageID")
        End Set
        Get
            Return _MessageID
        End Get
    End Property
    Public Property Importance As String
        Set(ByVal value As String)
            _Importance = value
            NotifyPropertyChanged("Importance")
        End Set
        Get
            Return _Importance
        End Get
    End Property
    ''' <summary>
    ''' A single String. This class does not split it or check it against AttachDir; it is read and
    ''' written as one quoted value.
    ''' </summary>
    Public Property AttachmentFiles As String
        Set(ByVal value As String)
            _AttachmentFiles = value
            NotifyPropertyChanged("AttachmentFiles")
        End Set
        Get
            Return _AttachmentFiles
        End Get
    End Property
    Public Property AttachDir As String
        Set(ByVal value As String)
            _AttachDir = value
            NotifyPropertyChanged("AttachDir")
        End Set
        Get
            Return _AttachDir
        End Get
    End Property
    Public Property ePfad As String
        Set(ByVal value As String)
            _ePfad = value
            NotifyPropertyChanged("ePfad")
        End Set
        Get
            Return _ePfad
        End Get
    End Property
    Public Property UnGelesenJN As Integer
        Set(ByVal value As Integer)
            _UnGelesenJN = value
            NotifyPropertyChanged("UnGelesenJN")
        End Set
        Get
            Return _UnGelesenJN
        End Get
    End Property
    Public Property COMPUTER As String
        Set(ByVal value As String)
            _COMPUTER = value
            NotifyPropertyChanged("COMPUTER")
        End Set
        Get
            Return _COMPUTER
        End Get
    End Property
    Public Property STATUS As String
        Set(ByVal value As String)
            _STATUS = value
            NotifyPropertyChanged("STATUS")
        End Set
        Get
            Return _STATUS
        End Get
    End Property
    ''' <summary>
    ''' One of the three DATUM_ values. All three are read with GetDateTime and written with
    ''' SqlDatum, and each defaults to Date.MinValue when its column is NULL.
    ''' </summary>
    Public Property DATUM_Erstelle As Date
        Set(ByVal value As Date)
            _DATUM_Erstelle = value
            NotifyPropertyChanged("DATUM_Erstelle")
        End Set
        Get
            Return _DATUM_Erstelle
        End Get
    End Property
    Public Property DATUM_Senden As Date
        Set(ByVal value As Date)
            _DATUM_Senden = value
            NotifyPropertyChanged("DATUM_Senden")
        End Set
        Get
            Return _DATUM_Senden
        End Get
    End Property
    Public Property DATUM_Fertig As Date
        Set(ByVal value As Date)
            _DATUM_Fertig = value
            NotifyPropertyChanged("DATUM_Fertig")
        End Set
        Get
            Return _DATUM_Fertig
        End Get
    End Property
    Public Property SMTP_USER As String
        Set(ByVal value As String)
            _SMTP_USER = value
            NotifyPropertyChanged("SMTP_USER")
        End Set
        Get
            Return _SMTP_USER
        End Get
    End Property
    ''' <summary>
    ''' Handled exactly like the other strings: read with ToString and written through SqlText in
    ''' both statements.
    ''' </summary>
    Public Property SMTP_PWD As String
        Set(ByVal value As String)
            _SMTP_PWD = value
            NotifyPropertyChanged("SMTP_PWD")
        End Set
        Get
            Return _SMTP_PWD
        End Get
    End Property
    Public Property SMTP_SERVER As String
        Set(ByVal value As String)
            _SMTP_SERVER = value
            NotifyPropertyChanged("SMTP_SERVER")
        End Set
        Get
            Return _SMTP_SERVER
        End Get
    End Property
    Public Property SMTP_EMAIL As String
        Set(ByVal value As String)
            _SMTP_EMAIL = value
            NotifyPropertyChanged("SMTP_EMAIL")
        End Set
        Get
            Return _SMTP_EMAIL
        End Get
    End Property
    Public Property SMTP_EMAILANTWORT As String
        Set(ByVal value As String)
            _SMTP_EMAILANTWORT = value
            NotifyPropertyChanged("SMTP_EMAILANTWORT")
        End Set
        Get
            Return _SMTP_EMAILANTWORT
        End Get
    End Property
    Public Property EMAIL_HTML_JN As Integer
        Set(ByVal value As Integer)
            _EMAIL_HTML_JN = value
            NotifyPropertyChanged("EMAIL_HTML_JN")
        End Set
        Get
            Return _EMAIL_HTML_JN
        End Get
    End Property
    Public Property EMAIL_SHTML_JN As Integer
        Set(ByVal value As Integer)
            _EMAIL_SHTML_JN = value
            NotifyPropertyChanged("EMAIL_SHTML_JN")
        End Set
        Get
            Return _EMAIL_SHTML_JN
        End Get
    End Property
    Public Property Profilname As String
        Set(ByVal value As String)
            _Profilname = value
            NotifyPropertyChanged("Profilname")
        End Set
        Get
            Return _Profilname
        End Get
    End Property
    Public Property HohePrio As Integer
        Set(ByVal value As Integer)
            _HohePrio = value
            NotifyPropertyChanged("HohePrio")
        End Set
        Get
            Return _HohePrio
        End Get
    End Property
    Public Property GeantwortetJN As Integer
        Set(ByVal value As Integer)
            _GeantwortetJN = value
            NotifyPropertyChanged("GeantwortetJN")
        End Set
        Get
            Return _GeantwortetJN
        End Get
    End Property
    Public Property WeitergeleitetJN As Integer
        Set(ByVal value As Integer)
            _WeitergeleitetJN = value
            NotifyPropertyChanged("WeitergeleitetJN")
        End Set
        Get
            Return _WeitergeleitetJN
        End Get
    End Property
    ''' <summary>
    ''' Filled by Getkorrespondenz but left out of both statements in Update, so a value set here
    ''' stays in memory only.
    ''' </summary>
    Public Property TStamp As Date
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property
    Public Property InterneBemerkungen As String
        Set(ByVal value As String)
            _InterneBemerkungen = value
            NotifyPropertyChanged("InterneBemerkungen")
        End Set
        Get
            Return _InterneBemerkungen
        End Get
    End Property
    ''' <summary>
    ''' Long. It is read with CLng and written unquoted in both statements.
    ''' </summary>
    Public Property SpamPrio As Long
        Set(ByVal value As Long)
            _SpamPrio = value
            NotifyPropertyChanged("SpamPrio")
        End Set
        Get
            Return _SpamPrio
        End Get
    End Property
    Public Property GeprueftJN As Integer
        Set(ByVal value As Integer)
            _GeprueftJN = value
            NotifyPropertyChanged("GeprueftJN")
        End Set
        Get
            Return _GeprueftJN
        End Get
    End Property
    ''' <summary>
    ''' Lower-case property name. It matches the column name and the field-list label ATTACHMENTJN
    ''' only after the requested names have been upper-cased.
    ''' </summary>
    Public Property attachmentjn As Integer
        Set(ByVal value As Integer)
            _attachmentjn = value
            NotifyPropertyChanged("attachmentjn")
        End Set
        Get
            Return _attachmentjn
        End Get
    End Property
#End Region

    ''' <summary>
    ''' <para>Definition der Lesezugriffe</para>
    ''' <para>sFelder:* - alle Felder zurückladen oder die gewünschten in der Form "Feldname1, Feldname2 ..."</para>
    ''' <para>WhereBeding: leer lassen "" für alles oder als SQL Syntax bsp. "ID = 123"</para>
    ''' </summary>
    ''' <param name="sFelder"></param>
    ''' <param name="WhereBediengung"></param>
    ''' <param name="Datenbank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Getkorrespondenz(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of korrespondenz)

        ' Always returned, even when no row matches, so callers get an empty collection rather
        ' than Nothing. Each element is a new instance; the object this method is called on is
        ' neither filled nor changed.
        Dim daten As New ObservableCollection(Of korrespondenz)

        ' Runs on every call, before the statement is built and before the database is touched.
        altatecClient.Init(Nothing)

        Dim sql As String = String.Empty

        ' Prepares the requested names for matching in the field-list branch. For example,
        ' "korrespondenz.Nummer, Betreff" becomes "NUMMER" and " BETREFF", and the Trim in the
        ' Select Case removes the leading space. Only this array is normalised; sFelder itself
        ' goes into the SQL as the caller wrote it. A Nothing sFelder makes ToUpper throw before
        ' any query runs.
        Dim sArr() As String = Split(sFelder.ToUpper.Replace("KORRESPONDENZ.", ""), ",")

        ' The test is exact. For example, " *" or "korrespondenz.*" do not count as all fields;
        ' they take the field-list branch, where the single entry "*" matches no case, so every
        ' object comes back with default values only.
        If sFelder = "*" Then
            ' In VB, a string compared with String.Empty by = is also equal when it is Nothing, so
            ' a Nothing filter also means "no WHERE clause".
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM korrespondenz;"
            Else
                ' The filter text is placed after WHERE exactly as given. For example, "Nummer =
                ' 123" gives "SELECT * FROM korrespondenz WHERE Nummer = 123; ".
                sql = String.Format("SELECT * FROM korrespondenz WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                ' The field list is placed into the statement as given, including any
                ' "korrespondenz." prefixes the caller wrote, which are valid SQL column
                ' qualifiers.
                sql = String.Format("SELECT {0} FROM korrespondenz;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM korrespondenz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' These assignments overwrite the text chosen by the branch above. For every input they
        ' produce the same statement, because "SELECT {0}" with "*" reads "SELECT *". This is the
        ' statement that is actually sent.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM korrespondenz;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM korrespondenz WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the block ends, also when a conversion
        ' inside the loop throws. An exception propagates to the caller, and the partly filled
        ' collection is not returned.
        Using DerContainer As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)

            ' When the result is empty, the loop is skipped and the empty collection is returned.
            If DerContainer.Reader.HasRows Then
                While DerContainer.Reader.Read

                    ' Every row gets its own fresh object, starting from Nummer -1 and default
                    ' values. A column that is NULL or not requested therefore leaves the property
                    ' at its default rather than at a value from an earlier row.
                    Dim derLoader As New korrespondenz

                    ' The branch follows the sFelder text, not the shape of the result. With "*"
                    ' the code expects the full column set; otherwise it reads only the names
                    ' listed.
                    If sFelder = "*" Then

                        ' The NULL checks use fixed ordinals 0 to 67, while the values are read by
                        ' column name. This branch therefore relies on the table's column order
                        ' matching the order written here. Inserting or reordering a table column
                        ' would shift every check that follows it.
                        If Not (DerContainer.Reader.IsDBNull(0)) Then derLoader.Nummer = CLng(DerContainer.Reader("Nummer"))
                        If Not (DerContainer.Reader.IsDBNull(1)) Then derLoader.ALTATECNummer = CLng(DerContainer.Reader("ALTATECNummer"))
                        If Not (DerContainer.Reader.IsDBNull(2)) Then derLoader.Betreff = DerContainer.Reader("Betreff").ToString
                        If Not (DerContainer.Reader.IsDBNull(3)) Then derLoader.Bemerkungen = DerContainer.Reader("Bemerkungen").ToString
                        ' Dates are read with the reader's GetDateTime by column name, not with
                        ' ToString, so these properties receive typed dates.
                        If Not (DerContainer.Reader.IsDBNull(4)) Then derLoader.Uhrzeit = DerContainer.Reader.GetDateTime("Uhrzeit")
                        If Not (DerContainer.Reader.IsDBNull(5)) Then derLoader.WordPfad_TelefaxNummer = DerContainer.Reader("WordPfad_TelefaxNummer").ToString
                        If Not (DerContainer.Reader.IsDBNull(6)) Then derLoader.Cc = DerContainer.Reader("Cc").ToString
                        If Not (DerContainer.Reader.IsDBNull(7)) Then derLoader.Anwender = DerContainer.Reader("Anwender").ToString
                        If Not (DerContainer.Reader.IsDBNull(8)) Then derLoader.Anwender_Telefon = DerContainer.Reader("Anwender_Telefon").ToString
                        If Not (DerContainer.Reader.IsDBNull(9)) Then derLoader.Anwender_Telefax = DerContainer.Reader("Anwender_Telefax").ToString
                        If Not (DerContainer.Reader.IsDBNull(10)) Then derLoader.Adresse = DerContainer.Reader("Adresse").ToString
                        If Not (DerContainer.Reader.IsDBNull(11)) Then derLoader.KZ = DerContainer.Reader("KZ").ToString
                        If Not (DerContainer.Reader.IsDBNull(12)) Then derLoader.WAV = DerContainer.Reader("WAV").ToString
                        ' CInt and CLng convert the boxed column value. An out-of-range or
                        ' non-numeric value throws here and aborts the remaining rows.
                        If Not (DerContainer.Reader.IsDBNull(13)) Then derLoader.Privat = CInt(DerContainer.Reader("Privat"))
                        If Not (DerContainer.Reader.IsDBNull(14)) Then derLoader.Anschrift = DerContainer.Reader("Anschrift").ToString
                        If Not (DerContainer.Reader.IsDBNull(15)) Then derLoader.Datum = DerContainer.Reader("Datum").ToString
                        If Not (DerContainer.Reader.IsDBNull(16)) Then derLoader.ASP = DerContainer.Reader("ASP").ToString
                        If Not (DerContainer.Reader.IsDBNull(17)) Then derLoader.Projektnummer = DerContainer.Reader("Projektnummer").ToString
                        If Not (DerContainer.Reader.IsDBNull(18)) Then derLoader.SicherheitsStufe = CInt(DerContainer.Reader("SicherheitsStufe"))
                        If Not (DerContainer.Reader.IsDBNull(19)) Then derLoader.Ue48 = CLng(DerContainer.Reader("Ue48"))
                        If Not (DerContainer.Reader.IsDBNull(20)) Then derLoader.Ue49 = CLng(DerContainer.Reader("Ue49"))
                        If Not (DerContainer.Reader.IsDBNull(21)) Then derLoader.Ue50 = CLng(DerContainer.Reader("Ue50"))
                        If Not (DerContainer.Reader.IsDBNull(22)) Then derLoader.DruckArt = DerContainer.Reader("DruckArt").ToString
                        If Not (DerContainer.Reader.IsDBNull(23)) Then derLoader.ImportiertJN = CInt(DerContainer.Reader("ImportiertJN"))
                        If Not (DerContainer.Reader.IsDBNull(24)) Then derLoader.ASPNr = CLng(DerContainer.Reader("ASPNr"))
                        If Not (DerContainer.Reader.IsDBNull(25)) Then derLoader.MSGID = DerContainer.Reader("MSGID").ToString
                        If Not (DerContainer.Reader.IsDBNull(26)) Then derLoader.Anwender_Mobil = DerContainer.Reader("Anwender_Mobil").ToString
                        If Not (DerContainer.Reader.IsDBNull(27)) Then derLoader.Anwender_Email = DerContainer.Reader("Anwender_Email").ToString
                        If Not (DerContainer.Reader.IsDBNull(28)) Then derLoader.Anwender_Titel = DerContainer.Reader("Anwender_Titel").ToString
                        If Not (DerContainer.Reader.IsDBNull(29)) Then derLoader.Anwender_Abteilung = DerContainer.Reader("Anwender_Abteilung").ToString
                        If Not (DerContainer.Reader.IsDBNull(30)) Then derLoader.Anwender_Zeichen = DerContainer.Reader("Anwender_Zeichen").ToString
                        If Not (DerContainer.Reader.IsDBNull(31)) Then derLoader.Sprache = DerContainer.Reader("Sprache").ToString
                        If Not (DerContainer.Reader.IsDBNull(32)) Then derLoader.eText = DerContainer.Reader("eText").ToString
                        If Not (DerContainer.Reader.IsDBNull(33)) Then derLoader.eHTMLText = DerContainer.Reader("eHTMLText").ToString
                        If Not (DerContainer.Reader.IsDBNull(34)) Then derLoader.eFrom = DerContainer.Reader("eFrom").ToString
                        If Not (DerContainer.Reader.IsDBNull(35)) Then derLoader.eTo = DerContainer.Reader("eTo").ToString
                        If Not (DerContainer.Reader.IsDBNull(36)) Then derLoader.eCc = DerContainer.Reader("eCc").ToString
                        If Not (DerContainer.Reader.IsDBNull(37)) Then derLoader.eBCc = DerContainer.Reader("eBCc").ToString
                        If Not (DerContainer.Reader.IsDBNull(38)) Then derLoader.eReturnPath = DerContainer.Reader("eReturnPath").ToString
                        If Not (DerContainer.Reader.IsDBNull(39)) Then derLoader.eReplyTo = DerContainer.Reader("eReplyTo").ToString
                        If Not (DerContainer.Reader.IsDBNull(40)) Then derLoader.eDate = DerContainer.Reader("eDate").ToString
                        If Not (DerContainer.Reader.IsDBNull(41)) Then derLoader.MessageID = DerContainer.Reader("MessageID").ToString
                        If Not (DerContainer.Reader.IsDBNull(42)) Then derLoader.Importance = DerContainer.Reader("Importance").ToString
                        If Not (DerContainer.Reader.IsDBNull(43)) Then derLoader.AttachmentFiles = DerContainer.Reader("AttachmentFiles").ToString
                        If Not (DerContainer.Reader.IsDBNull(44)) Then derLoader.AttachDir = DerContainer.Reader("AttachDir").ToString
                        If Not (DerContainer.Reader.IsDBNull(45)) Then derLoader.ePfad = DerContainer.Reader("ePfad").ToString
                        If Not (DerContainer.Reader.IsDBNull(46)) Then derLoader.UnGelesenJN = CInt(DerContainer.Reader("UnGelesenJN"))
                        If Not (DerContainer.Reader.IsDBNull(47)) Then derLoader.COMPUTER = DerContainer.Reader("COMPUTER").ToString
                        If Not (DerContainer.Reader.IsDBNull(48)) Then derLoader.STATUS = DerContainer.Reader("STATUS").ToString
                        ' The three DATUM_ columns sit at ordinals 49 to 51. A NULL at any of them
                        ' keeps Date.MinValue for that property.
                        If Not (DerContainer.Reader.IsDBNull(49)) Then derLoader.DATUM_Erstelle = DerContainer.Reader.GetDateTime("DATUM_Erstelle")
                        If Not (DerContainer.Reader.IsDBNull(50)) Then derLoader.DATUM_Senden = DerContainer.Reader.GetDateTime("DATUM_Senden")
                        If Not (DerContainer.Reader.IsDBNull(51)) Then derLoader.DATUM_Fertig = DerContainer.Reader.GetDateTime("DATUM_Fertig")
                        If Not (DerContainer.Reader.IsDBNull(52)) Then derLoader.SMTP_USER = DerContainer.Reader("SMTP_USER").ToString
                        If Not (DerContainer.Reader.IsDBNull(53)) Then derLoader.SMTP_PWD = DerContainer.Reader("SMTP_PWD").ToString
                        If Not (DerContainer.Reader.IsDBNull(54)) Then derLoader.SMTP_SERVER = DerContainer.Reader("SMTP_SERVER").ToString
                        If Not (DerContainer.Reader.IsDBNull(55)) Then derLoader.SMTP_EMAIL = DerContainer.Reader("SMTP_EMAIL").ToString
                        If Not (DerContainer.Reader.IsDBNull(56)) Then derLoader.SMTP_EMAILANTWORT = DerContainer.Reader("SMTP_EMAILANTWORT").ToString
                        If Not (DerContainer.Reader.IsDBNull(57)) Then derLoader.EMAIL_HTML_JN = CInt(DerContainer.Reader("EMAIL_HTML_JN"))
                        If Not (DerContainer.Reader.IsDBNull(58)) Then derLoader.EMAIL_SHTML_JN = CInt(DerContainer.Reader("EMAIL_SHTML_JN"))
                        If Not (DerContainer.Reader.IsDBNull(59)) Then derLoader.Profilname = DerContainer.Reader("Profilname").ToString
                        If Not (DerContainer.Reader.IsDBNull(60)) Then derLoader.HohePrio = CInt(DerContainer.Reader("HohePrio"))
                        If Not (DerContainer.Reader.IsDBNull(61)) Then derLoader.GeantwortetJN = CInt(DerContainer.Reader("GeantwortetJN"))
                        If Not (DerContainer.Reader.IsDBNull(62)) Then derLoader.WeitergeleitetJN = CInt(DerContainer.Reader("WeitergeleitetJN"))
                        ' The only place TStamp receives a value in this class.
                        If Not (DerContainer.Reader.IsDBNull(63)) Then derLoader.TStamp = DerContainer.Reader.GetDateTime("TStamp")
                        If Not (DerContainer.Reader.IsDBNull(64)) Then derLoader.InterneBemerkungen = DerContainer.Reader("InterneBemerkungen").ToString
                        If Not (DerContainer.Reader.IsDBNull(65)) Then derLoader.SpamPrio = CLng(DerContainer.Reader("SpamPrio"))
                        If Not (DerContainer.Reader.IsDBNull(66)) Then derLoader.GeprueftJN = CInt(DerContainer.Reader("GeprueftJN"))
                        If Not (DerContainer.Reader.IsDBNull(67)) Then derLoader.attachmentjn = CInt(DerContainer.Reader("attachmentjn"))
                    Else
                        ' Only the names the caller listed are read. Unknown names fall through
                        ' the Select Case without effect. A name listed twice is read and assigned
                        ' twice, and the order of the names does not matter.
                        For Each öFeld As String In sArr
                            ' The labels below are upper case, which is why the names were
                            ' upper-cased when sArr was built. Matching is exact after Trim, so
                            ' "NUMMER " also matches, but "NUM MER" does not.
                            Select Case öFeld.Trim
                                ' Each case looks up the column's ordinal by name for every row.
                                ' If the caller requests a name that the result does not carry
                                ' under that exact name, for example because the SQL gives it an
                                ' alias, GetOrdinal fails and the load ends with an exception.
                                Case "NUMMER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Nummer"))) Then derLoader.Nummer = CLng(DerContainer.Reader("Nummer"))
                                ' Two spellings select the same property. Because the SELECT uses
                                ' sFelder unchanged, the query itself must still return a column
                                ' named ALTATECNummer for the lookup to succeed.
                                Case "EMISNUMMER", "ALTATECNUMMER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("ALTATECNummer"))) Then derLoader.ALTATECNummer = CLng(DerContainer.Reader("ALTATECNummer"))
                                Case "BETREFF" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Betreff"))) Then derLoader.Betreff = DerContainer.Reader("Betreff").ToString
                                Case "BEMERKUNGEN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Bemerkungen"))) Then derLoader.Bemerkungen = DerContainer.Reader("Bemerkungen").ToString
                                ' Same typed date read as in the full-row branch, guarded by a
                                ' NULL check on the ordinal looked up by name.
                                Case "UHRZEIT" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Uhrzeit"))) Then derLoader.Uhrzeit = DerContainer.Reader.GetDateTime("Uhrzeit")
                                Case "WORDPFAD_TELEFAXNUMMER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("WordPfad_TelefaxNummer"))) Then derLoader.WordPfad_TelefaxNummer = DerContainer.Reader("WordPfad_TelefaxNummer").ToString
                                Case "CC" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Cc"))) Then derLoader.Cc = DerContainer.Reader("Cc").ToString
                                Case "ANWENDER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender"))) Then derLoader.Anwender = DerContainer.Reader("Anwender").ToString
                                Case "ANWENDER_TELEFON" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Telefon"))) Then derLoader.Anwender_Telefon = DerContainer.Reader("Anwender_Telefon").ToString
                                Case "ANWENDER_TELEFAX" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Telefax"))) Then derLoader.Anwender_Telefax = DerContainer.Reader("Anwender_Telefax").ToString
                                Case "ADRESSE" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Adresse"))) Then derLoader.Adresse = DerContainer.Reader("Adresse").ToString
                                Case "KZ" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("KZ"))) Then derLoader.KZ = DerContainer.Reader("KZ").ToString
                                Case "WAV" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("WAV"))) Then derLoader.WAV = DerContainer.Reader("WAV").ToString
                                Case "PRIVAT" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Privat"))) Then derLoader.Privat = CInt(DerContainer.Reader("Privat"))
                                Case "ANSCHRIFT" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anschrift"))) Then derLoader.Anschrift = DerContainer.Reader("Anschrift").ToString
                                ' Matches only the exact entry DATUM. DATUM_ERSTELLE, DATUM_SENDEN
                                ' and DATUM_FERTIG have their own cases below and do not fall into
                                ' this one.
                                Case "DATUM" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Datum"))) Then derLoader.Datum = DerContainer.Reader("Datum").ToString
                                Case "ASP" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("ASP"))) Then derLoader.ASP = DerContainer.Reader("ASP").ToString
                                Case "PROJEKTNUMMER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Projektnummer"))) Then derLoader.Projektnummer = DerContainer.Reader("Projektnummer").ToString
                                Case "SICHERHEITSSTUFE" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SicherheitsStufe"))) Then derLoader.SicherheitsStufe = CInt(DerContainer.Reader("SicherheitsStufe"))
                                Case "UE48" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Ue48"))) Then derLoader.Ue48 = CLng(DerContainer.Reader("Ue48"))
                                Case "UE49" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Ue49"))) Then derLoader.Ue49 = CLng(DerContainer.Reader("Ue49"))
                                Case "UE50" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Ue50"))) Then derLoader.Ue50 = CLng(DerContainer.Reader("Ue50"))
                                Case "DRUCKART" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("DruckArt"))) Then derLoader.DruckArt = DerContainer.Reader("DruckArt").ToString
                                Case "IMPORTIERTJN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("ImportiertJN"))) Then derLoader.ImportiertJN = CInt(DerContainer.Reader("ImportiertJN"))
                                Case "ASPNR" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("ASPNr"))) Then derLoader.ASPNr = CLng(DerContainer.Reader("ASPNr"))
                                Case "MSGID" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("MSGID"))) Then derLoader.MSGID = DerContainer.Reader("MSGID").ToString
                                Case "ANWENDER_MOBIL" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Mobil"))) Then derLoader.Anwender_Mobil = DerContainer.Reader("Anwender_Mobil").ToString
                                Case "ANWENDER_EMAIL" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Email"))) Then derLoader.Anwender_Email = DerContainer.Reader("Anwender_Email").ToString
                                Case "ANWENDER_TITEL" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Titel"))) Then derLoader.Anwender_Titel = DerContainer.Reader("Anwender_Titel").ToString
                                Case "ANWENDER_ABTEILUNG" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Abteilung"))) Then derLoader.Anwender_Abteilung = DerContainer.Reader("Anwender_Abteilung").ToString
                                Case "ANWENDER_ZEICHEN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Anwender_Zeichen"))) Then derLoader.Anwender_Zeichen = DerContainer.Reader("Anwender_Zeichen").ToString
                                Case "SPRACHE" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Sprache"))) Then derLoader.Sprache = DerContainer.Reader("Sprache").ToString
                                Case "ETEXT" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eText"))) Then derLoader.eText = DerContainer.Reader("eText").ToString
                                Case "EHTMLTEXT" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eHTMLText"))) Then derLoader.eHTMLText = DerContainer.Reader("eHTMLText").ToString
                                Case "EFROM" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eFrom"))) Then derLoader.eFrom = DerContainer.Reader("eFrom").ToString
                                Case "ETO" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eTo"))) Then derLoader.eTo = DerContainer.Reader("eTo").ToString
                                Case "ECC" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eCc"))) Then derLoader.eCc = DerContainer.Reader("eCc").ToString
                                Case "EBCC" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eBCc"))) Then derLoader.eBCc = DerContainer.Reader("eBCc").ToString
                                Case "ERETURNPATH" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eReturnPath"))) Then derLoader.eReturnPath = DerContainer.Reader("eReturnPath").ToString
                                Case "EREPLYTO" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eReplyTo"))) Then derLoader.eReplyTo = DerContainer.Reader("eReplyTo").ToString
                                Case "EDATE" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("eDate"))) Then derLoader.eDate = DerContainer.Reader("eDate").ToString
                                Case "MESSAGEID" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("MessageID"))) Then derLoader.MessageID = DerContainer.Reader("MessageID").ToString
                                Case "IMPORTANCE" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Importance"))) Then derLoader.Importance = DerContainer.Reader("Importance").ToString
                                Case "ATTACHMENTFILES" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("AttachmentFiles"))) Then derLoader.AttachmentFiles = DerContainer.Reader("AttachmentFiles").ToString
                                Case "ATTACHDIR" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("AttachDir"))) Then derLoader.AttachDir = DerContainer.Reader("AttachDir").ToString
                                Case "EPFAD" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("ePfad"))) Then derLoader.ePfad = DerContainer.Reader("ePfad").ToString
                                ' Integer flag. It is converted with CInt when not NULL and stays
                                ' 0 otherwise.
                                Case "UNGELESENJN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("UnGelesenJN"))) Then derLoader.UnGelesenJN = CInt(DerContainer.Reader("UnGelesenJN"))
                                Case "COMPUTER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("COMPUTER"))) Then derLoader.COMPUTER = DerContainer.Reader("COMPUTER").ToString
                                Case "STATUS" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("STATUS"))) Then derLoader.STATUS = DerContainer.Reader("STATUS").ToString
                                Case "DATUM_ERSTELLE" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("DATUM_Erstelle"))) Then derLoader.DATUM_Erstelle = DerContainer.Reader.GetDateTime("DATUM_Erstelle")
                                Case "DATUM_SENDEN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("DATUM_Senden"))) Then derLoader.DATUM_Senden = DerContainer.Reader.GetDateTime("DATUM_Senden")
                                Case "DATUM_FERTIG" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("DATUM_Fertig"))) Then derLoader.DATUM_Fertig = DerContainer.Reader.GetDateTime("DATUM_Fertig")
                                Case "SMTP_USER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SMTP_USER"))) Then derLoader.SMTP_USER = DerContainer.Reader("SMTP_USER").ToString
                                Case "SMTP_PWD" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SMTP_PWD"))) Then derLoader.SMTP_PWD = DerContainer.Reader("SMTP_PWD").ToString
                                Case "SMTP_SERVER" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SMTP_SERVER"))) Then derLoader.SMTP_SERVER = DerContainer.Reader("SMTP_SERVER").ToString
                                Case "SMTP_EMAIL" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SMTP_EMAIL"))) Then derLoader.SMTP_EMAIL = DerContainer.Reader("SMTP_EMAIL").ToString
                                Case "SMTP_EMAILANTWORT" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SMTP_EMAILANTWORT"))) Then derLoader.SMTP_EMAILANTWORT = DerContainer.Reader("SMTP_EMAILANTWORT").ToString
                                Case "EMAIL_HTML_JN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("EMAIL_HTML_JN"))) Then derLoader.EMAIL_HTML_JN = CInt(DerContainer.Reader("EMAIL_HTML_JN"))
                                Case "EMAIL_SHTML_JN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("EMAIL_SHTML_JN"))) Then derLoader.EMAIL_SHTML_JN = CInt(DerContainer.Reader("EMAIL_SHTML_JN"))
                                Case "PROFILNAME" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("Profilname"))) Then derLoader.Profilname = DerContainer.Reader("Profilname").ToString
                                Case "HOHEPRIO" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("HohePrio"))) Then derLoader.HohePrio = CInt(DerContainer.Reader("HohePrio"))
                                Case "GEANTWORTETJN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("GeantwortetJN"))) Then derLoader.GeantwortetJN = CInt(DerContainer.Reader("GeantwortetJN"))
                                Case "WEITERGELEITETJN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("WeitergeleitetJN"))) Then derLoader.WeitergeleitetJN = CInt(DerContainer.Reader("WeitergeleitetJN"))
                                ' Requesting TSTAMP is the only way to get this value when loading
                                ' by field list.
                                Case "TSTAMP" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("TStamp"))) Then derLoader.TStamp = DerContainer.Reader.GetDateTime("TStamp")
                                Case "INTERNEBEMERKUNGEN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("InterneBemerkungen"))) Then derLoader.InterneBemerkungen = DerContainer.Reader("InterneBemerkungen").ToString
                                Case "SPAMPRIO" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("SpamPrio"))) Then derLoader.SpamPrio = CLng(DerContainer.Reader("SpamPrio"))
                                Case "GEPRUEFTJN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("GeprueftJN"))) Then derLoader.GeprueftJN = CInt(DerContainer.Reader("GeprueftJN"))
                                ' Last case. Any name after it that matches no label is silently
                                ' skipped.
                                Case "ATTACHMENTJN" : If Not (DerContainer.Reader.IsDBNull(DerContainer.Reader.GetOrdinal("attachmentjn"))) Then derLoader.attachmentjn = CInt(DerContainer.Reader("attachmentjn"))
                            End Select
                        Next
                    End If
                    ' Each loaded object keeps the Datenbank it was read from through the
                    ' inherited Database property. Update and Delete still receive the database as
                    ' a parameter of their own.
                    derLoader.Database = Datenbank
                    daten.Add(derLoader)
                End While
            End If

        End Using

        ' The elements are in the order the reader returned the rows. No ORDER BY is added here,
        ' so ordering depends on the filter text and the database.
        Return daten

    End Function

#Region "Funktionen für INSERT und Update"

    ''' <summary>
    ''' Prepares a string for placement between single quotes in the statements built by Update. It
    ''' doubles backslashes and then single quotes. Being Shared, it uses no instance state.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        ' Nothing comes back unchanged. Because the callers join the result with &, it still ends
        ' up as the empty literal ''.
        If wert Is Nothing Then Return wert
        ' For example, C:\a'b becomes C:\\a''b, which MySQL in its default escape mode reads back
        ' as C:\a'b inside a quoted literal.
        Return wert.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' <para>wenn anlegenWennNeu = False in dann nur Updaten</para>
    ''' <para>wenn anlegenWennNeu = True wird ein Insert gemacht und FAlls ein Datensatz vorhanden wird automatisch auf Update umgestellt</para>
    ''' </summary>
    ''' <param name="AnlegenWennNeu"></param>
    ''' <param name="Datenbank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Existence is checked with the current Nummer, before any new key is drawn. For a new
        ' object this means the check looks for Nummer -1.
        Dim Ok As Boolean = altatec.Database.MySql.existsRecord("korrespondenz", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' This branch inserts only when the row is missing and the flag is True. When the row
        ' exists, an UPDATE is built whatever the flag says. When the row is missing and the flag
        ' is False, an UPDATE is built that targets a Nummer no row has.
        If Ok = False And AnlegenWennNeu = True Then
            ' A missing database falls back to a new default Database for drawing the number. A
            ' Nummer other than -1 is inserted as it is. Assigning Nummer here goes through the
            ' setter and therefore notifies.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("korrespondenz")
            ' Lists 67 columns, every field except TStamp. The values must stay in the same order
            ' as the column names: numbers are joined bare, strings are quoted through SqlText,
            ' and dates are quoted through SqlDatum. Adding a field means extending both the
            ' column list and the value list at the same position.
            sSQL = "INSERT INTO korrespondenz(Nummer, ALTATECNummer, Betreff, Bemerkungen, Uhrzeit, WordPfad_TelefaxNummer, Cc, Anwender, Anwender_Telefon, Anwender_Telefax, Adresse, KZ, WAV, Privat, Anschrift, Datum, ASP, Projektnummer, SicherheitsStufe, Ue48, Ue49, Ue50, DruckArt, ImportiertJN, ASPNr, MSGID, Anwender_Mobil, Anwender_Email, Anwender_Titel, Anwender_Abteilung, Anwender_Zeichen, Sprache, eText, eHTMLText, eFrom, eTo, eCc, eBCc, eReturnPath, eReplyTo, eDate, MessageID, Importance, AttachmentFiles, AttachDir, ePfad, UnGelesenJN, COMPUTER, STATUS, DATUM_Erstelle, DATUM_Senden, DATUM_Fertig, SMTP_USER, SMTP_PWD, SMTP_SERVER, SMTP_EMAIL, SMTP_EMAILANTWORT, EMAIL_HTML_JN, EMAIL_SHTML_JN, Profilname, HohePrio, GeantwortetJN, WeitergeleitetJN, InterneBemerkungen, SpamPrio, GeprueftJN, attachmentjn) VALUES (" & Me.Nummer & ", " & Me.ALTATECNummer & ", '" & SqlText(Me.Betreff) & "', '" & SqlText(Me.Bemerkungen) & "', '" & SqlDatum(Me.Uhrzeit) & "', '" & SqlText(Me.WordPfad_TelefaxNummer) & "', '" & SqlText(Me.Cc) & "', '" & SqlText(Me.Anwender) & "', '" & SqlText(Me.Anwender_Telefon) & "', '" & SqlText(Me.Anwender_Telefax) & "', '" & SqlText(Me.Adresse) & "', '" & SqlText(Me.KZ) & "', '" & SqlText(Me.WAV) & "', " & Me.Privat & ", '" & SqlText(Me.Anschrift) & "', '" & SqlText(Me.Datum) & "', '" & SqlText(Me.ASP) & "', '" & SqlText(Me.Projektnummer) & "', " & Me.SicherheitsStufe & ", " & Me.Ue48 & ", " & Me.Ue49 & ", " & Me.Ue50 & ", '" & SqlText(Me.DruckArt) & "', " & Me.ImportiertJN & ", " & Me.ASPNr & ", '" & SqlText(Me.MSGID) & "', '" & SqlText(Me.Anwender_Mobil) & "', '" & SqlText(Me.Anwender_Email) & "', '" & SqlText(Me.Anwender_Titel) & "', '" & SqlText(Me.Anwender_Abteilung) & "', '" & SqlText(Me.Anwender_Zeichen) & "', '" & SqlText(Me.Sprache) & "', '" & SqlText(Me.eText) & "', '" & SqlText(Me.eHTMLText) & "', '" & SqlText(Me.eFrom) & "', '" & SqlText(Me.eTo) & "', '" & SqlText(Me.eCc) & "', '" & SqlText(Me.eBCc) & "', '" & SqlText(Me.eReturnPath) & "', '" & SqlText(Me.eReplyTo) & "', '" & SqlText(Me.eDate) & "', '" & SqlText(Me.MessageID) & "', '" & SqlText(Me.Importance) & "', '" & SqlText(Me.AttachmentFiles) & "', '" & SqlText(Me.AttachDir) & "', '" & SqlText(Me.ePfad) & "', " & Me.UnGelesenJN & ", '" & SqlText(Me.COMPUTER) & "', '" & SqlText(Me.STATUS) & "', '" & SqlDatum(Me.DATUM_Erstelle) & "', '" & SqlDatum(Me.DATUM_Senden) & "', '" & SqlDatum(Me.DATUM_Fertig) & "', '" & SqlText(Me.SMTP_USER) & "', '" & SqlText(Me.SMTP_PWD) & "', '" & SqlText(Me.SMTP_SERVER) & "', '" & SqlText(Me.SMTP_EMAIL) & "', '" & SqlText(Me.SMTP_EMAILANTWORT) & "', " & Me.EMAIL_HTML_JN & ", " & Me.EMAIL_SHTML_JN & ", '" & SqlText(Me.Profilname) & "', " & Me.HohePrio & ", " & Me.GeantwortetJN & ", " & Me.WeitergeleitetJN & ", '" & SqlText(Me.InterneBemerkungen) & "', " & Me.SpamPrio & ", " & Me.GeprueftJN & ", " & Me.attachmentjn & ");"

        Else
            ' Sets the same 67 columns as the INSERT, including Nummer itself, and selects the row
            ' by the current Nummer. A row whose key was changed in memory is therefore not found
            ' under its old number.
            sSQL = "UPDATE korrespondenz SET Nummer = " & Me.Nummer & ", ALTATECNummer = " & Me.ALTATECNummer & ", Betreff = '" & SqlText(Me.Betreff) & "', Bemerkungen = '" & SqlText(Me.Bemerkungen) & "', Uhrzeit = '" & SqlDatum(Me.Uhrzeit) & "', WordPfad_TelefaxNummer = '" & SqlText(Me.WordPfad_TelefaxNummer) & "', Cc = '" & SqlText(Me.Cc) & "', Anwender = '" & SqlText(Me.Anwender) & "', Anwender_Telefon = '" & SqlText(Me.Anwender_Telefon) & "', Anwender_Telefax = '" & SqlText(Me.Anwender_Telefax) & "', Adresse = '" & SqlText(Me.Adresse) & "', KZ = '" & SqlText(Me.KZ) & "', WAV = '" & SqlText(Me.WAV) & "', Privat = " & Me.Privat & ", Anschrift = '" & SqlText(Me.Anschrift) & "', Datum = '" & SqlText(Me.Datum) & "', ASP = '" & SqlText(Me.ASP) & "', Projektnummer = '" & SqlText(Me.Projektnummer) & "', SicherheitsStufe = " & Me.SicherheitsStufe & ", Ue48 = " & Me.Ue48 & ", Ue49 = " & Me.Ue49 & ", Ue50 = " & Me.Ue50 & ", DruckArt = '" & SqlText(Me.DruckArt) & "', ImportiertJN = " & Me.ImportiertJN & ", ASPNr = " & Me.ASPNr & ", MSGID = '" & SqlText(Me.MSGID) & "', Anwender_Mobil = '" & SqlText(Me.Anwender_Mobil) & "', Anwender_Email = '" & SqlText(Me.Anwender_Email) & "', Anwender_Titel = '" & SqlText(Me.Anwender_Titel) & "', Anwender_Abteilung = '" & SqlText(Me.Anwender_Abteilung) & "', Anwender_Zeichen = '" & SqlText(Me.Anwender_Zeichen) & "', Sprache = '" & SqlText(Me.Sprache) & "', eText = '" & SqlText(Me.eText) & "', eHTMLText = '" & SqlText(Me.eHTMLText) & "', eFrom = '" & SqlText(Me.eFrom) & "', eTo = '" & SqlText(Me.eTo) & "', eCc = '" & SqlText(Me.eCc) & "', eBCc = '" & SqlText(Me.eBCc) & "', eReturnPath = '" & SqlText(Me.eReturnPath) & "', eReplyTo = '" & SqlText(Me.eReplyTo) & "', eDate = '" & SqlText(Me.eDate) & "', MessageID = '" & SqlText(Me.MessageID) & "', Importance = '" & SqlText(Me.Importance) & "', AttachmentFiles = '" & SqlText(Me.AttachmentFiles) & "', AttachDir = '" & SqlText(Me.AttachDir) & "', ePfad = '" & SqlText(Me.ePfad) & "', UnGelesenJN = " & Me.UnGelesenJN & ", COMPUTER = '" & SqlText(Me.COMPUTER) & "', STATUS = '" & SqlText(Me.STATUS) & "', DATUM_Erstelle = '" & SqlDatum(Me.DATUM_Erstelle) & "', DATUM_Senden = '" & SqlDatum(Me.DATUM_Senden) & "', DATUM_Fertig = '" & SqlDatum(Me.DATUM_Fertig) & "', SMTP_USER = '" & SqlText(Me.SMTP_USER) & "', SMTP_PWD = '" & SqlText(Me.SMTP_PWD) & "', SMTP_SERVER = '" & SqlText(Me.SMTP_SERVER) & "', SMTP_EMAIL = '" & SqlText(Me.SMTP_EMAIL) & "', SMTP_EMAILANTWORT = '" & SqlText(Me.SMTP_EMAILANTWORT) & "', EMAIL_HTML_JN = " & Me.EMAIL_HTML_JN & ", EMAIL_SHTML_JN = " & Me.EMAIL_SHTML_JN & ", Profilname = '" & SqlText(Me.Profilname) & "', HohePrio = " & Me.HohePrio & ", GeantwortetJN = " & Me.GeantwortetJN & ", WeitergeleitetJN = " & Me.WeitergeleitetJN & ", InterneBemerkungen = '" & SqlText(Me.InterneBemerkungen) & "', SpamPrio = " & Me.SpamPrio & ", GeprueftJN = " & Me.GeprueftJN & ", attachmentjn = " & Me.attachmentjn & " WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' Convert.ToBoolean maps a numeric 0 to False and any other number to True, so the return
        ' value depends on what ExecuteNonQuery reports.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Deletes by Nummer without checking first whether the row exists. The object keeps its Nummer
    ''' and field values afterwards. Passing it to Update with AnlegenWennNeu True then finds no
    ''' row, keeps the same Nummer and inserts it again.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Here Nummer is the only value placed in the statement. An object that was never saved
        ' still carries -1, so the statement targets Nummer -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM korrespondenz WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function

#End Region

End Class
