Imports altatec.MVVM
Imports System.Collections.ObjectModel
Imports altatec.DatenBank
Imports altatec.Database
Imports MySql.Data.MySqlClient


''' <summary>
''' Maps one row of the artikelkalkulation table onto a bindable object, and reads, saves and
''' deletes such rows. Each property setter raises NotifyPropertyChanged from the EntitieBase
''' parent, so UI bindings see changes. Getartikelkalkulation runs a SELECT and builds one object
''' per row, filling either all 30 columns by position or only the requested columns by name. Update
''' checks whether a row with the current Nummer exists and then writes either an INSERT or an
''' UPDATE, built from string literals escaped by SqlText. The object's Nummer is the key used by
''' Update and Delete, and -1 marks an object that has no key yet.
''' </summary>
Public Class artikelkalkulation
    Inherits EntitieBase

#Region "Properties und Member"


    ''' <summary>
    ''' -1 marks an object that has not been given a key yet. Update relies on this value to decide
    ''' whether to draw a new number from ZählerID before an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ArtikelNummerIntern As Long
    ''' <summary>
    ''' Stays at DateTime.MinValue unless it is set or loaded, and is written through SqlDatum on
    ''' save.
    ''' </summary>
    Private _AngelegtAm As DateTime
    Private _AngelegtVon As String
    Private _GeaendertAm As DateTime
    Private _GeaendertVon As String
    Private _Bemerkung As String
    ''' <summary>
    ''' All DM, Euro and percent values are kept as text. No code here parses them or computes one
    ''' from another, so keeping amount, currency and percent consistent is up to the caller.
    ''' </summary>
    Private _EKDM As String
    Private _EKEuro As String
    Private _RabattDM As String
    Private _RabattEuro As String
    Private _RabattProzent As String
    Private _FrachtkostenDM As String
    Private _FrachtkostenEuro As String
    Private _FrachtkostenProzent As String
    Private _LagerkostenDM As String
    Private _LagerkostenEuro As String
    Private _LagerkostenProzent As String
    Private _SonstigeDM As String
    Private _SonstigeEuro As String
    Private _SonstigeProzent As String
    Private _GemeinkostenDM As String
    Private _GemeinkostenEuro As String
    Private _GemeinkostenProzent As String
    Private _GewinnDM As String
    Private _GewinnEuro As String
    Private _GewinnProzent As String
    Private _VKDM As String
    Private _VKEuro As String
    ''' <summary>
    ''' Only Getartikelkalkulation fills this field. Neither the INSERT nor the UPDATE in Update
    ''' writes TStamp, so changing it locally never reaches the table.
    ''' </summary>
    Private _TStamp As DateTime

#End Region

#Region "Konstruktoren"

    ''' <summary>
    ''' Leaves every field at its default, with Nummer at -1, so a later Update with AnlegenWennNeu
    ''' = True draws a fresh number.
    ''' </summary>
    Public Sub New()
        '' mach nichts
    End Sub

    ''' <summary>
    ''' Parameters follow the table's column order, the same order used by the "*" branch of
    ''' Getartikelkalkulation.
    ''' </summary>
    Public Sub New(ByVal nummer As Long,
                   ByVal artikelnummerintern As Long,
                   ByVal angelegtam As DateTime,
                   ByVal angelegtvon As String,
                   ByVal geaendertam As DateTime,
                   ByVal geaendertvon As String,
                   ByVal bemerkung As String,
                   ByVal ekdm As String,
                   ByVal ekeuro As String,
                   ByVal rabattdm As String,
                   ByVal rabatteuro As String,
                   ByVal rabattprozent As String,
                   ByVal frachtkostendm As String,
                   ByVal frachtkosteneuro As String,
                   ByVal frachtkostenprozent As String,
                   ByVal lagerkostendm As String,
                   ByVal lagerkosteneuro As String,
                   ByVal lagerkostenprozent As String,
                   ByVal sonstigedm As String,
                   ByVal sonstigeeuro As String,
                   ByVal sonstigeprozent As String,
                   ByVal gemeinkostendm As String,
                   ByVal gemeinkosteneuro As String,
                   ByVal gemeinkostenprozent As String,
                   ByVal gewinndm As String,
                   ByVal gewinneuro As String,
                   ByVal gewinnprozent As String,
                   ByVal vkdm As String,
                   ByVal vkeuro As String,
                   ByVal tstamp As DateTime)


        ' Assigns the backing fields directly instead of the properties, so no PropertyChanged
        ' events fire while the object is being built.
        _Nummer = nummer
        _ArtikelNummerIntern = artikelnummerintern
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeaendertAm = geaendertam
        _GeaendertVon = geaendertvon
        _Bemerkung = bemerkung
        _EKDM = ekdm
        _EKEuro = ekeuro
        _RabattDM = rabattdm
        _RabattEuro = rabatteuro
        _RabattProzent = rabattprozent
        _FrachtkostenDM = frachtkostendm
        _FrachtkostenEuro = frachtkosteneuro
        _FrachtkostenProzent = frachtkostenprozent
        _LagerkostenDM = lagerkostendm
        _LagerkostenEuro = lagerkosteneuro
        _LagerkostenProzent = lagerkostenprozent
        _SonstigeDM = sonstigedm
        _SonstigeEuro = sonstigeeuro
        _SonstigeProzent = sonstigeprozent
        _GemeinkostenDM = gemeinkostendm
        _GemeinkostenEuro = gemeinkosteneuro
        _GemeinkostenProzent = gemeinkostenprozent
        _GewinnDM = gewinndm
        _GewinnEuro = gewinneuro
        _GewinnProzent = gewinnprozent
        _VKDM = vkdm
        _VKEuro = vkeuro
        _TStamp = tstamp

    End Sub

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Primary key of the row. Update's existence check and WHERE clause and Delete's WHERE clause
    ''' all use this value, so changing it retargets which row those calls affect.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Long)
            _Nummer = Value
            ' The literal has to match the property name exactly, or bound views will not refresh.
            ' Renaming a property means renaming this string as well.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Written unquoted through CStr into the SQL because it is numeric, unlike the text columns,
    ''' which are quoted.
    ''' </summary>
    Public Property ArtikelNummerIntern() As Long
        Get
            Return _ArtikelNummerIntern
        End Get
        Set(ByVal Value As Long)
            _ArtikelNummerIntern = Value
            NotifyPropertyChanged("ArtikelNummerIntern")
        End Set
    End Property
    ''' <summary>
    ''' If the column is NULL when loaded, the value stays at DateTime.MinValue, and that is what a
    ''' later Update writes back through SqlDatum.
    ''' </summary>
    Public Property AngelegtAm() As DateTime
        Get
            Return _AngelegtAm
        End Get
        Set(ByVal Value As DateTime)
            _AngelegtAm = Value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property
    Public Property AngelegtVon() As String
        Get
            Return _AngelegtVon
        End Get
        Set(ByVal Value As String)
            _AngelegtVon = Value
            NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property
    Public Property GeaendertAm() As DateTime
        Get
            Return _GeaendertAm
        End Get
        Set(ByVal Value As DateTime)
            _GeaendertAm = Value
            NotifyPropertyChanged("GeaendertAm")
        End Set
    End Property
    Public Property GeaendertVon() As String
        Get
            Return _GeaendertVon
        End Get
        Set(ByVal Value As String)
            _GeaendertVon = Value
            NotifyPropertyChanged("GeaendertVon")
        End Set
    End Property
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal Value As String)
            _Bemerkung = Value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
    ''' <summary>
    ''' Saved inside single quotes after escaping by SqlText. A value of Nothing is stored as an
    ''' empty string, not as NULL.
    ''' </summary>
    Public Property EKDM() As String
        Get
            Return _EKDM
        End Get
        Set(ByVal Value As String)
            _EKDM = Value
            NotifyPropertyChanged("EKDM")
        End Set
    End Property
    Public Property EKEuro() As String
        Get
            Return _EKEuro
        End Get
        Set(ByVal Value As String)
            _EKEuro = Value
            NotifyPropertyChanged("EKEuro")
        End Set
    End Property
    Public Property RabattDM() As String
        Get
            Return _RabattDM
        End Get
        Set(ByVal Value As String)
            _RabattDM = Value
            NotifyPropertyChanged("RabattDM")
        End Set
    End Property
    Public Property RabattEuro() As String
        Get
            Return _RabattEuro
        End Get
        Set(ByVal Value As String)
            _RabattEuro = Value
            NotifyPropertyChanged("RabattEuro")
        End Set
    End Property
    ''' <summary>
    ''' The percentage is independent of RabattDM and RabattEuro. Setting one does not recompute the
    ''' others.
    ''' </summary>
    Public Property RabattProzent() As String
        Get
            Return _RabattProzent
        End Get
        Set(ByVal Value As String)
            _RabattProzent = Value
            NotifyPropertyChanged("RabattProzent")
        End Set
    End Property
    Public Property FrachtkostenDM() As String
        Get
            Return _FrachtkostenDM
        End Get
        Set(ByVal Value As String)
            _FrachtkostenDM = Value
            NotifyPropertyChanged("FrachtkostenDM")
        End Set
    End Property
    Public Property FrachtkostenEuro() As String
        Get
            Return _FrachtkostenEuro
        End Get
        Set(ByVal Value As String)
            _FrachtkostenEuro = Value
            NotifyPropertyChanged("FrachtkostenEuro")
        End Set
    End Property
    Public Property FrachtkostenProzent() As String
        Get
            Return _FrachtkostenProzent
        End Get
        Set(ByVal Value As String)
            _FrachtkostenProzent = Value
            NotifyPropertyChanged("FrachtkostenProzent")
        End Set
    End Property
    Public Property LagerkostenDM() As String
        Get
            Return _LagerkostenDM
        End Get
        Set(ByVal Value As String)
            _LagerkostenDM = Value
            NotifyPropertyChanged("LagerkostenDM")
        End Set
    End Property
    Public Property LagerkostenEuro() As String
        Get
            Return _LagerkostenEuro
        End Get
        Set(ByVal Value As String)
            _LagerkostenEuro = Value
            NotifyPropertyChanged("LagerkostenEuro")
        End Set
    End Property
    Public Property LagerkostenProzent() As String
        Get
            Return _LagerkostenProzent
        End Get
        Set(ByVal Value As String)
            _LagerkostenProzent = Value
            NotifyPropertyChanged("LagerkostenProzent")
        End Set
    End Property
    Public Property SonstigeDM() As String
        Get
            Return _SonstigeDM
        End Get
        Set(ByVal Value As String)
            _SonstigeDM = Value
            NotifyPropertyChanged("SonstigeDM")
        End Set
    End Property
    Public Property SonstigeEuro() As String
        Get
            Return _SonstigeEuro
        End Get
        Set(ByVal Value As String)
            _SonstigeEuro = Value
            NotifyPropertyChanged("SonstigeEuro")
        End Set
    End Property
    Public Property SonstigeProzent() As String
        Get
            Return _SonstigeProzent
        End Get
        Set(ByVal Value As String)
            _SonstigeProzent = Value
            NotifyPropertyChanged("SonstigeProzent")
        End Set
    End Property
    Public Property GemeinkostenDM() As String
        Get
            Return _GemeinkostenDM
        End Get
        Set(ByVal Value As String)
            _GemeinkostenDM = Value
            NotifyPropertyChanged("GemeinkostenDM")
        End Set
    End Property
    Public Property GemeinkostenEuro() As String
        Get
            Return _GemeinkostenEuro
        End Get
        Set(ByVal Value As String)
            _GemeinkostenEuro = Value
            NotifyPropertyChanged("GemeinkostenEuro")
        End Set
    End Property
    Public Property GemeinkostenProzent() As String
        Get
            Return _GemeinkostenProzent
        End Get
        Set(ByVal Value As String)
            _GemeinkostenProzent = Value
            NotifyPropertyChanged("GemeinkostenProzent")
        End Set
    End Property
    Public Property GewinnDM() As String
        Get
            Return _GewinnDM
        End Get
        Set(ByVal Value As String)
            _GewinnDM = Value
            NotifyPropertyChanged("GewinnDM")
        End Set
    End Property
    Public Property GewinnEuro() As String
        Get
            Return _GewinnEuro
        End Get
        Set(ByVal Value As String)
            _GewinnEuro = Value
            NotifyPropertyChanged("GewinnEuro")
        End Set
    End Property
    Public Property GewinnProzent() As String
        Get
            Return _GewinnProzent
        End Get
        Set(ByVal Value As String)
            _GewinnProzent = Value
            NotifyPropertyChanged("GewinnProzent")
        End Set
    End Property
    Public Property VKDM() As String
        Get
            Return _VKDM
        End Get
        Set(ByVal Value As String)
            _VKDM = Value
            NotifyPropertyChanged("VKDM")
        End Set
    End Property
    Public Property VKEuro() As String
        Get
            Return _VKEuro
        End Get
        Set(ByVal Value As String)
            _VKEuro = Value
            NotifyPropertyChanged("VKEuro")
        End Set
    End Property
    ''' <summary>
    ''' Setting this raises PropertyChanged but has no effect on the database, because Update leaves
    ''' the column out.
    ''' </summary>
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Builds a SELECT on artikelkalkulation from a comma-separated field list and an optional
    ''' WHERE text, then reads each row into a new object. Only the columns named in sFelder are
    ''' filled, and the rest keep their constructor defaults. Both sFelder and WhereBediengung are
    ''' placed into the SQL text unchanged.
    ''' </summary>
    Function Getartikelkalkulation(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of artikelkalkulation)

        ' Created before the query, so a query with no rows returns an empty collection rather
        ' than Nothing.
        Dim colArtikelkalkulation As New ObservableCollection(Of artikelkalkulation)
        Dim HelpArtikelkalkulation As artikelkalkulation

        altatecClient.Init(Nothing)

        Dim strSQL As String = String.Empty
        ' Normalises the field list for the Select Case below. For example,
        ' "artikelkalkulation.Nummer, EKEuro" becomes "NUMMER" and " EKEURO", and the loop trims
        ' the second to "EKEURO". Because of the uppercasing, the caller's casing does not matter.
        Dim strFelder As String() = Split(sFelder.ToUpper.Replace("ARTIKELKALKULATION.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM artikelkalkulation;"
            Else
                strSQL = String.Format("SELECT * FROM artikelkalkulation WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM artikelkalkulation;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM artikelkalkulation WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM artikelkalkulation;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM artikelkalkulation WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, when reading ends or an
        ' exception leaves the block.
        Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            ' Without rows, the loop is skipped and the empty collection is returned.
            If DB.Reader.HasRows Then

                While DB.Reader.Read

                    ' Created with the default constructor, so columns that were not selected
                    ' leave Nummer at -1, strings at Nothing and dates at DateTime.MinValue.
                    HelpArtikelkalkulation = New artikelkalkulation

                    ' With "*", the null checks use fixed positions 0 to 29 while the values are
                    ' read by name. This only lines up if the table's columns are in exactly this
                    ' order.
                    If sFelder = "*" Then
                        ' Item returns Object, which is converted implicitly to Long on
                        ' assignment.
                        If Not DB.Reader.IsDBNull(0) Then HelpArtikelkalkulation.Nummer = DB.Reader.Item("Nummer")
                        If Not DB.Reader.IsDBNull(1) Then HelpArtikelkalkulation.ArtikelNummerIntern = DB.Reader.Item("ArtikelNummerIntern")
                        If Not DB.Reader.IsDBNull(2) Then HelpArtikelkalkulation.AngelegtAm = DB.Reader.GetDateTime("AngelegtAm")
                        ' Text columns go through ToString, so any column type is stored as its
                        ' string form.
                        If Not DB.Reader.IsDBNull(3) Then HelpArtikelkalkulation.AngelegtVon = DB.Reader.Item("AngelegtVon").ToString
                        If Not DB.Reader.IsDBNull(4) Then HelpArtikelkalkulation.GeaendertAm = DB.Reader.GetDateTime("GeaendertAm")
                        If Not DB.Reader.IsDBNull(5) Then HelpArtikelkalkulation.GeaendertVon = DB.Reader.Item("GeaendertVon").ToString
                        If Not DB.Reader.IsDBNull(6) Then HelpArtikelkalkulation.Bemerkung = DB.Reader.Item("Bemerkung").ToString
                        If Not DB.Reader.IsDBNull(7) Then HelpArtikelkalkulation.EKDM = DB.Reader.Item("EKDM").ToString
                        If Not DB.Reader.IsDBNull(8) Then HelpArtikelkalkulation.EKEuro = DB.Reader.Item("EKEuro").ToString
                        If Not DB.Reader.IsDBNull(9) Then HelpArtikelkalkulation.RabattDM = DB.Reader.Item("RabattDM").ToString
                        If Not DB.Reader.IsDBNull(10) Then HelpArtikelkalkulation.RabattEuro = DB.Reader.Item("RabattEuro").ToString
                        If Not DB.Reader.IsDBNull(11) Then HelpArtikelkalkulation.RabattProzent = DB.Reader.Item("RabattProzent").ToString
                        If Not DB.Reader.IsDBNull(12) Then HelpArtikelkalkulation.FrachtkostenDM = DB.Reader.Item("FrachtkostenDM").ToString
                        If Not DB.Reader.IsDBNull(13) Then HelpArtikelkalkulation.FrachtkostenEuro = DB.Reader.Item("FrachtkostenEuro").ToString
                        If Not DB.Reader.IsDBNull(14) Then HelpArtikelkalkulation.FrachtkostenProzent = DB.Reader.Item("FrachtkostenProzent").ToString
                        If Not DB.Reader.IsDBNull(15) Then HelpArtikelkalkulation.LagerkostenDM = DB.Reader.Item("LagerkostenDM").ToString
                        If Not DB.Reader.IsDBNull(16) Then HelpArtikelkalkulation.LagerkostenEuro = DB.Reader.Item("LagerkostenEuro").ToString
                        If Not DB.Reader.IsDBNull(17) Then HelpArtikelkalkulation.LagerkostenProzent = DB.Reader.Item("LagerkostenProzent").ToString
                        If Not DB.Reader.IsDBNull(18) Then HelpArtikelkalkulation.SonstigeDM = DB.Reader.Item("SonstigeDM").ToString
                        If Not DB.Reader.IsDBNull(19) Then HelpArtikelkalkulation.SonstigeEuro = DB.Reader.Item("SonstigeEuro").ToString
                        If Not DB.Reader.IsDBNull(20) Then HelpArtikelkalkulation.SonstigeProzent = DB.Reader.Item("SonstigeProzent").ToString
                        If Not DB.Reader.IsDBNull(21) Then HelpArtikelkalkulation.GemeinkostenDM = DB.Reader.Item("GemeinkostenDM").ToString
                        If Not DB.Reader.IsDBNull(22) Then HelpArtikelkalkulation.GemeinkostenEuro = DB.Reader.Item("GemeinkostenEuro").ToString
                        If Not DB.Reader.IsDBNull(23) Then HelpArtikelkalkulation.GemeinkostenProzent = DB.Reader.Item("GemeinkostenProzent").ToString
                        If Not DB.Reader.IsDBNull(24) Then HelpArtikelkalkulation.GewinnDM = DB.Reader.Item("GewinnDM").ToString
                        If Not DB.Reader.IsDBNull(25) Then HelpArtikelkalkulation.GewinnEuro = DB.Reader.Item("GewinnEuro").ToString
                        If Not DB.Reader.IsDBNull(26) Then HelpArtikelkalkulation.GewinnProzent = DB.Reader.Item("GewinnProzent").ToString
                        If Not DB.Reader.IsDBNull(27) Then HelpArtikelkalkulation.VKDM = DB.Reader.Item("VKDM").ToString
                        If Not DB.Reader.IsDBNull(28) Then HelpArtikelkalkulation.VKEuro = DB.Reader.Item("VKEuro").ToString
                        ' Position 29 is the last one read, so the "*" branch expects at least 30
                        ' columns in the result.
                        If Not DB.Reader.IsDBNull(29) Then HelpArtikelkalkulation.TStamp = DB.Reader.GetDateTime("TStamp")
                    Else
                        ' Visits each requested name once per row. Names that match no Case, such
                        ' as a misspelled column, are ignored. A name listed twice is simply
                        ' assigned twice.
                        For Each key As String In strFelder
                            key = key.Trim
                            Select Case key

                                Case "NUMMER"
                                    ' GetOrdinal looks up the column's position by name for the
                                    ' null check, so the order of fields in sFelder does not
                                    ' matter here.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) Then HelpArtikelkalkulation.Nummer = DB.Reader.Item("Nummer")

                                Case "ARTIKELNUMMERINTERN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ArtikelNummerIntern")) Then HelpArtikelkalkulation.ArtikelNummerIntern = DB.Reader.Item("ArtikelNummerIntern")

                                Case "ANGELEGTAM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AngelegtAm")) Then HelpArtikelkalkulation.AngelegtAm = DB.Reader.GetDateTime("AngelegtAm")

                                Case "ANGELEGTVON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AngelegtVon")) Then HelpArtikelkalkulation.AngelegtVon = DB.Reader.Item("AngelegtVon").ToString

                                Case "GEAENDERTAM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GeaendertAm")) Then HelpArtikelkalkulation.GeaendertAm = DB.Reader.GetDateTime("GeaendertAm")

                                Case "GEAENDERTVON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GeaendertVon")) Then HelpArtikelkalkulation.GeaendertVon = DB.Reader.Item("GeaendertVon").ToString

                                Case "BEMERKUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bemerkung")) Then HelpArtikelkalkulation.Bemerkung = DB.Reader.Item("Bemerkung").ToString

                                Case "EKDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EKDM")) Then HelpArtikelkalkulation.EKDM = DB.Reader.Item("EKDM").ToString

                                Case "EKEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EKEuro")) Then HelpArtikelkalkulation.EKEuro = DB.Reader.Item("EKEuro").ToString

                                Case "RABATTDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RabattDM")) Then HelpArtikelkalkulation.RabattDM = DB.Reader.Item("RabattDM").ToString

                                Case "RABATTEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RabattEuro")) Then HelpArtikelkalkulation.RabattEuro = DB.Reader.Item("RabattEuro").ToString

                                Case "RABATTPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RabattProzent")) Then HelpArtikelkalkulation.RabattProzent = DB.Reader.Item("RabattProzent").ToString

                                Case "FRACHTKOSTENDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FrachtkostenDM")) Then HelpArtikelkalkulation.FrachtkostenDM = DB.Reader.Item("FrachtkostenDM").ToString

                                Case "FRACHTKOSTENEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FrachtkostenEuro")) Then HelpArtikelkalkulation.FrachtkostenEuro = DB.Reader.Item("FrachtkostenEuro").ToString

                                Case "FRACHTKOSTENPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FrachtkostenProzent")) Then HelpArtikelkalkulation.FrachtkostenProzent = DB.Reader.Item("FrachtkostenProzent").ToString

                                Case "LAGERKOSTENDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LagerkostenDM")) Then HelpArtikelkalkulation.LagerkostenDM = DB.Reader.Item("LagerkostenDM").ToString

                                Case "LAGERKOSTENEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LagerkostenEuro")) Then HelpArtikelkalkulation.LagerkostenEuro = DB.Reader.Item("LagerkostenEuro").ToString

                                Case "LAGERKOSTENPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LagerkostenProzent")) Then HelpArtikelkalkulation.LagerkostenProzent = DB.Reader.Item("LagerkostenProzent").ToString

                                Case "SONSTIGEDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigeDM")) Then HelpArtikelkalkulation.SonstigeDM = DB.Reader.Item("SonstigeDM").ToString

                                Case "SONSTIGEEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigeEuro")) Then HelpArtikelkalkulation.SonstigeEuro = DB.Reader.Item("SonstigeEuro").ToString

                                Case "SONSTIGEPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigeProzent")) Then HelpArtikelkalkulation.SonstigeProzent = DB.Reader.Item("SonstigeProzent").ToString

                                Case "GEMEINKOSTENDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GemeinkostenDM")) Then HelpArtikelkalkulation.GemeinkostenDM = DB.Reader.Item("GemeinkostenDM").ToString

                                Case "GEMEINKOSTENEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GemeinkostenEuro")) Then HelpArtikelkalkulation.GemeinkostenEuro = DB.Reader.Item("GemeinkostenEuro").ToString

                                Case "GEMEINKOSTENPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GemeinkostenProzent")) Then HelpArtikelkalkulation.GemeinkostenProzent = DB.Reader.Item("GemeinkostenProzent").ToString

                                Case "GEWINNDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GewinnDM")) Then HelpArtikelkalkulation.GewinnDM = DB.Reader.Item("GewinnDM").ToString

                                Case "GEWINNEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GewinnEuro")) Then HelpArtikelkalkulation.GewinnEuro = DB.Reader.Item("GewinnEuro").ToString

                                Case "GEWINNPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GewinnProzent")) Then HelpArtikelkalkulation.GewinnProzent = DB.Reader.Item("GewinnProzent").ToString

                                Case "VKDM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("VKDM")) Then HelpArtikelkalkulation.VKDM = DB.Reader.Item("VKDM").ToString

                                Case "VKEURO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("VKEuro")) Then HelpArtikelkalkulation.VKEuro = DB.Reader.Item("VKEuro").ToString

                                Case "TSTAMP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then HelpArtikelkalkulation.TStamp = DB.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Stores the database the row came from on the object through the inherited
                    ' Database property.
                    HelpArtikelkalkulation.Database = Datenbank
                    colArtikelkalkulation.Add(HelpArtikelkalkulation)

                End While
            End If
        End Using

        ' The collection holds the objects in the order the reader returned the rows.
        Return colArtikelkalkulation

    End Function

    ''' <summary>
    ''' Prepares a value for use inside a single-quoted SQL literal. Nothing becomes an empty
    ''' string, so NULL is never written for text columns.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString backslash-escapes quotes and backslashes. For example, O'Neil
        ' becomes O\'Neil, which keeps the surrounding quotes in the SQL balanced.
        Return MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Saves the object to the table as an INSERT or an UPDATE, chosen by whether a row with the
    ''' current Nummer exists and by AnlegenWennNeu. The result is whatever ExecuteNonQuery returns
    ''' for the built statement.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' This check runs before any new number is drawn, so for a new object it looks up Nummer
        ' as it stands, which may be -1.
        Dim blExists As Boolean = altatec.Database.MySql.existsRecord("artikelkalkulation", "Nummer", Nummer, Datenbank)
        Dim strSQL As String = String.Empty

        ' An INSERT is built only when the row is missing and creation is allowed. In every other
        ' case the UPDATE branch runs.
        If (Not blExists And AnlegenWennNeu) Then
            ' Only the sentinel triggers a new key. An object that was given an explicit Nummer is
            ' inserted with that number.
            If Nummer = -1 Then
                ' Uses the passed database, or a freshly constructed Database when Datenbank is
                ' Nothing. Because the assignment goes through the Nummer property, bindings see
                ' the new key.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("artikelkalkulation")
            End If
            ' Lists 29 columns, everything except TStamp. Numbers go in unquoted, dates go through
            ' SqlDatum, and all text values go through SqlText inside single quotes.
            strSQL = "INSERT INTO artikelkalkulation(Nummer, ArtikelNummerIntern, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon, Bemerkung, EKDM, EKEuro, RabattDM, RabattEuro, RabattProzent, FrachtkostenDM, FrachtkostenEuro, FrachtkostenProzent, LagerkostenDM, LagerkostenEuro, LagerkostenProzent, SonstigeDM, SonstigeEuro, SonstigeProzent, GemeinkostenDM, GemeinkostenEuro, GemeinkostenProzent, GewinnDM, GewinnEuro, GewinnProzent, VKDM, VKEuro) VALUES (" & CStr(Nummer) & ", " & CStr(ArtikelNummerIntern) & ", '" & SqlDatum(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlDatum(GeaendertAm) & "', '" & SqlText(GeaendertVon) & "', '" & SqlText(Bemerkung) & "', '" & SqlText(EKDM) & "', '" & SqlText(EKEuro) & "', '" & SqlText(RabattDM) & "', '" & SqlText(RabattEuro) & "', '" & SqlText(RabattProzent) & "', '" & SqlText(FrachtkostenDM) & "', '" & SqlText(FrachtkostenEuro) & "', '" & SqlText(FrachtkostenProzent) & "', '" & SqlText(LagerkostenDM) & "', '" & SqlText(LagerkostenEuro) & "', '" & SqlText(LagerkostenProzent) & "', '" & SqlText(SonstigeDM) & "', '" & SqlText(SonstigeEuro) & "', '" & SqlText(SonstigeProzent) & "', '" & SqlText(GemeinkostenDM) & "', '" & SqlText(GemeinkostenEuro) & "', '" & SqlText(GemeinkostenProzent) & "', '" & SqlText(GewinnDM) & "', '" & SqlText(GewinnEuro) & "', '" & SqlText(GewinnProzent) & "', '" & SqlText(VKDM) & "', '" & SqlText(VKEuro) & "');"
        Else
            ' Also reached when the row is missing and AnlegenWennNeu is False. In that case the
            ' WHERE clause on Nummer matches no existing row, so nothing is created. Nummer is set
            ' to its own value, and every other column except TStamp is overwritten.
            strSQL = "UPDATE artikelkalkulation SET Nummer = " & CStr(Nummer) & ", ArtikelNummerIntern = " & CStr(ArtikelNummerIntern) & ", AngelegtAm = '" & SqlDatum(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', GeaendertAm = '" & SqlDatum(GeaendertAm) & "', GeaendertVon = '" & SqlText(GeaendertVon) & "', Bemerkung = '" & SqlText(Bemerkung) & "', EKDM = '" & SqlText(EKDM) & "', EKEuro = '" & SqlText(EKEuro) & "', RabattDM = '" & SqlText(RabattDM) & "', RabattEuro = '" & SqlText(RabattEuro) & "', RabattProzent = '" & SqlText(RabattProzent) & "', FrachtkostenDM = '" & SqlText(FrachtkostenDM) & "', FrachtkostenEuro = '" & SqlText(FrachtkostenEuro) & "', FrachtkostenProzent = '" & SqlText(FrachtkostenProzent) & "', LagerkostenDM = '" & SqlText(LagerkostenDM) & "', LagerkostenEuro = '" & SqlText(LagerkostenEuro) & "', LagerkostenProzent = '" & SqlText(LagerkostenProzent) & "', SonstigeDM = '" & SqlText(SonstigeDM) & "', SonstigeEuro = '" & SqlText(SonstigeEuro) & "', SonstigeProzent = '" & SqlText(SonstigeProzent) & "', GemeinkostenDM = '" & SqlText(GemeinkostenDM) & "', GemeinkostenEuro = '" & SqlText(GemeinkostenEuro) & "', GemeinkostenProzent = '" & SqlText(GemeinkostenProzent) & "', GewinnDM = '" & SqlText(GewinnDM) & "', GewinnEuro = '" & SqlText(GewinnEuro) & "', GewinnProzent = '" & SqlText(GewinnProzent) & "', VKDM = '" & SqlText(VKDM) & "', VKEuro = '" & SqlText(VKEuro) & "' WHERE Nummer = " & CStr(Nummer) & ";"
        End If
        ' The database call receives the same Datenbank argument, even when it is Nothing.
        Return altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank)
    End Function

    ''' <summary>
    ''' Deletes the row whose key equals the current Nummer. The object itself, including its
    ''' Nummer, is left unchanged, so calling Update afterwards can insert it again under the same
    ''' key.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' An object whose Nummer is still -1 targets Nummer = -1 in the WHERE clause.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelkalkulation WHERE Nummer = " & CStr(Nummer), Datenbank)
    End Function

#End Region

End Class
