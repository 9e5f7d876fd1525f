Option Explicit On
Option Strict On
Imports altatec.Database
Imports System.Collections.ObjectModel

''' <summary>
''' Die Klasse emailprogramm enthält alle Felder (Spalten) der Tabelle emailprogramm.
''' </summary>
Public Class emailprogramm
    inherits altatec.MVVM.EntitieBase
#Region "Eigenschaften"
    ''' <summary>
    ''' Backing field for the record key. The value -1 marks an object that has no key yet, and
    ''' Update replaces exactly this value with a newly drawn number before an INSERT. An object
    ''' built with the parameterless constructor, or loaded without the Nummer column, keeps -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set (ByVal value As Long )
            _Nummer = value
            ' The setter stores and notifies without comparing against the old value, so assigning
            ' the same number again still raises a change notification. The literal passed to
            ' NotifyPropertyChanged must match the property name exactly. Renaming the property
            ' without changing this string leaves bound listeners waiting for a name that is never
            ' raised.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Like every string backing field in this class, it starts as Nothing. Update writes Nothing
    ''' as an empty string through SqlWert, so after a save and a reload such a field comes back as
    ''' "" rather than Nothing.
    ''' </summary>
    Private _EMailProgramm As String
    Public Property EMailProgramm() As String
        Get
            Return _EMailProgramm
        End Get
        Set (ByVal value As String )
            _EMailProgramm = value
            NotifyPropertyChanged("EMailProgramm")
        End Set
    End Property

    Private _EMailProgrammPfad As String
    Public Property EMailProgrammPfad() As String
        Get
            Return _EMailProgrammPfad
        End Get
        Set (ByVal value As String )
            _EMailProgrammPfad = value
            NotifyPropertyChanged("EMailProgrammPfad")
        End Set
    End Property

    Private _FensterTitel As String
    Public Property FensterTitel() As String
        Get
            Return _FensterTitel
        End Get
        Set (ByVal value As String )
            _FensterTitel = value
            NotifyPropertyChanged("FensterTitel")
        End Set
    End Property

    ''' <summary>
    ''' Send01 through Send20 are twenty parallel text columns handled the same way in five places:
    ''' the full constructor, both branches of the loader, and the INSERT and UPDATE statements.
    ''' Adding or removing one means touching all of them, plus shifting the fixed ordinals used in
    ''' the "*" branch of Getemailprogramm.
    ''' </summary>
    Private _Send01 As String
    Public Property Send01() As String
        Get
            Return _Send01
        End Get
        Set (ByVal value As String )
            _Send01 = value
            NotifyPropertyChanged("Send01")
        End Set
    End Property

    Private _Send02 As String
    Public Property Send02() As String
        Get
            Return _Send02
        End Get
        Set (ByVal value As String )
            _Send02 = value
            NotifyPropertyChanged("Send02")
        End Set
    End Property

    Private _Send03 As String
    Public Property Send03() As String
        Get
            Return _Send03
        End Get
        Set (ByVal value As String )
            _Send03 = value
            NotifyPropertyChanged("Send03")
        End Set
    End Property

    Private _Send04 As String
    Public Property Send04() As String
        Get
            Return _Send04
        End Get
        Set (ByVal value As String )
            _Send04 = value
            NotifyPropertyChanged("Send04")
        End Set
    End Property

    Private _Send05 As String
    Public Property Send05() As String
        Get
            Return _Send05
        End Get
        Set (ByVal value As String )
            _Send05 = value
            NotifyPropertyChanged("Send05")
        End Set
    End Property

    Private _Send06 As String
    Public Property Send06() As String
        Get
            Return _Send06
        End Get
        Set (ByVal value As String )
            _Send06 = value
            NotifyPropertyChanged("Send06")
        End Set
    End Property

    Private _Send07 As String
    Public Property Send07() As String
        Get
            Return _Send07
        End Get
        Set (ByVal value As String )
            _Send07 = value
            NotifyPropertyChanged("Send07")
        End Set
    End Property

    Private _Send08 As String
    Public Property Send08() As String
        Get
            Return _Send08
        End Get
        Set (ByVal value As String )
            _Send08 = value
            NotifyPropertyChanged("Send08")
        End Set
    End Property

    Private _Send09 As String
    Public Property Send09() As String
        Get
            Return _Send09
        End Get
        Set (ByVal value As String )
            _Send09 = value
            NotifyPropertyChanged("Send09")
        End Set
    End Property

    Private _Send10 As String
    Public Property Send10() As String
        Get
            Return _Send10
        End Get
        Set (ByVal value As String )
            _Send10 = value
            NotifyPropertyChanged("Send10")
        End Set
    End Property

    Private _Send11 As String
    Public Property Send11() As String
        Get
            Return _Send11
        End Get
        Set (ByVal value As String )
            _Send11 = value
            NotifyPropertyChanged("Send11")
        End Set
    End Property

    Private _Send12 As String
    Public Property Send12() As String
        Get
            Return _Send12
        End Get
        Set (ByVal value As String )
            _Send12 = value
            NotifyPropertyChanged("Send12")
        End Set
    End Property

    Private _Send13 As String
    Public Property Send13() As String
        Get
            Return _Send13
        End Get
        Set (ByVal value As String )
            _Send13 = value
            NotifyPropertyChanged("Send13")
        End Set
    End Property

    Private _Send14 As String
    Public Property Send14() As String
        Get
            Return _Send14
        End Get
        Set (ByVal value As String )
            _Send14 = value
            NotifyPropertyChanged("Send14")
        End Set
    End Property

    Private _Send15 As String
    Public Property Send15() As String
        Get
            Return _Send15
        End Get
        Set (ByVal value As String )
            _Send15 = value
            NotifyPropertyChanged("Send15")
        End Set
    End Property

    Private _Send16 As String
    Public Property Send16() As String
        Get
            Return _Send16
        End Get
        Set (ByVal value As String )
            _Send16 = value
            NotifyPropertyChanged("Send16")
        End Set
    End Property

    Private _Send17 As String
    Public Property Send17() As String
        Get
            Return _Send17
        End Get
        Set (ByVal value As String )
            _Send17 = value
            NotifyPropertyChanged("Send17")
        End Set
    End Property

    Private _Send18 As String
    Public Property Send18() As String
        Get
            Return _Send18
        End Get
        Set (ByVal value As String )
            _Send18 = value
            NotifyPropertyChanged("Send18")
        End Set
    End Property

    Private _Send19 As String
    Public Property Send19() As String
        Get
            Return _Send19
        End Get
        Set (ByVal value As String )
            _Send19 = value
            NotifyPropertyChanged("Send19")
        End Set
    End Property

    Private _Send20 As String
    Public Property Send20() As String
        Get
            Return _Send20
        End Get
        Set (ByVal value As String )
            _Send20 = value
            NotifyPropertyChanged("Send20")
        End Set
    End Property

    ''' <summary>
    ''' Datei01 through Datei10 follow the same pattern as the Send columns. In the "*" branch of
    ''' the loader they occupy ordinals 24 to 33, directly after Send20 at 23.
    ''' </summary>
    Private _Datei01 As String
    Public Property Datei01() As String
        Get
            Return _Datei01
        End Get
        Set (ByVal value As String )
            _Datei01 = value
            NotifyPropertyChanged("Datei01")
        End Set
    End Property

    Private _Datei02 As String
    Public Property Datei02() As String
        Get
            Return _Datei02
        End Get
        Set (ByVal value As String )
            _Datei02 = value
            NotifyPropertyChanged("Datei02")
        End Set
    End Property

    Private _Datei03 As String
    Public Property Datei03() As String
        Get
            Return _Datei03
        End Get
        Set (ByVal value As String )
            _Datei03 = value
            NotifyPropertyChanged("Datei03")
        End Set
    End Property

    Private _Datei04 As String
    Public Property Datei04() As String
        Get
            Return _Datei04
        End Get
        Set (ByVal value As String )
            _Datei04 = value
            NotifyPropertyChanged("Datei04")
        End Set
    End Property

    Private _Datei05 As String
    Public Property Datei05() As String
        Get
            Return _Datei05
        End Get
        Set (ByVal value As String )
            _Datei05 = value
            NotifyPropertyChanged("Datei05")
        End Set
    End Property

    Private _Datei06 As String
    Public Property Datei06() As String
        Get
            Return _Datei06
        End Get
        Set (ByVal value As String )
            _Datei06 = value
            NotifyPropertyChanged("Datei06")
        End Set
    End Property

    Private _Datei07 As String
    Public Property Datei07() As String
        Get
            Return _Datei07
        End Get
        Set (ByVal value As String )
            _Datei07 = value
            NotifyPropertyChanged("Datei07")
        End Set
    End Property

    Private _Datei08 As String
    Public Property Datei08() As String
        Get
            Return _Datei08
        End Get
        Set (ByVal value As String )
            _Datei08 = value
            NotifyPropertyChanged("Datei08")
        End Set
    End Property

    Private _Datei09 As String
    Public Property Datei09() As String
        Get
            Return _Datei09
        End Get
        Set (ByVal value As String )
            _Datei09 = value
            NotifyPropertyChanged("Datei09")
        End Set
    End Property

    Private _Datei10 As String
    Public Property Datei10() As String
        Get
            Return _Datei10
        End Get
        Set (ByVal value As String )
            _Datei10 = value
            NotifyPropertyChanged("Datei10")
        End Set
    End Property

    ''' <summary>
    ''' Declared as String, although Nummer is a Long. The loader reads it with ToString, so
    ''' whatever the database value is, it arrives here as its string form.
    ''' </summary>
    Private _EMailPrgNummer As String
    Public Property EMailPrgNummer() As String
        Get
            Return _EMailPrgNummer
        End Get
        Set (ByVal value As String )
            _EMailPrgNummer = value
            NotifyPropertyChanged("EMailPrgNummer")
        End Set
    End Property

    ''' <summary>
    ''' Until loaded, this holds the Date type's minimum value. Neither the INSERT nor the UPDATE
    ''' built in Update names TStamp, so changing this property on an object changes nothing that
    ''' Update stores; it is only ever filled when loading.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set (ByVal value As Date )
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region
#Region "Subs/Funktionen"
    ''' <summary>
    ''' Die Standartinitialisierung erzeugt eine neue Instanz.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly instead of going through the properties, so an object
    ''' built this way raises no change notifications. That differs from Getemailprogramm, which
    ''' fills objects through the setters. The parameters follow the same column order the "*"
    ''' branch of the loader expects, and they include TStamp even though Update never writes it.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emailprogramm As String, ByVal emailprogrammpfad As String, ByVal fenstertitel As String, ByVal send01 As String, ByVal send02 As String, ByVal send03 As String, ByVal send04 As String, ByVal send05 As String, ByVal send06 As String, ByVal send07 As String, ByVal send08 As String, ByVal send09 As String, ByVal send10 As String, ByVal send11 As String, ByVal send12 As String, ByVal send13 As String, ByVal send14 As String, ByVal send15 As String, ByVal send16 As String, ByVal send17 As String, ByVal send18 As String, ByVal send19 As String, ByVal send20 As String, ByVal datei01 As String, ByVal datei02 As String, ByVal datei03 As String, ByVal datei04 As String, ByVal datei05 As String, ByVal datei06 As String, ByVal datei07 As String, ByVal datei08 As String, ByVal datei09 As String, ByVal datei10 As String, ByVal emailprgnummer As String, ByVal tstamp As Date)
        _Nummer = nummer
        _EMailProgramm = emailprogramm
        _EMailProgrammPfad = emailprogrammpfad
        _FensterTitel = fenstertitel
        _Send01 = send01
        _Send02 = send02
        _Send03 = send03
        _Send04 = send04
        _Send05 = send05
        _Send06 = send06
        _Send07 = send07
        _Send08 = send08
        _Send09 = send09
        _Send10 = send10
        _Send11 = send11
        _Send12 = send12
        _Send13 = send13
        _Send14 = send14
        _Send15 = send15
        _Send16 = send16
        _Send17 = send17
        _Send18 = send18
        _Send19 = send19
        _Send20 = send20
        _Datei01 = datei01
        _Datei02 = datei02
        _Datei03 = datei03
        _Datei04 = datei04
        _Datei05 = datei05
        _Datei06 = datei06
        _Datei07 = datei07
        _Datei08 = datei08
        _Datei09 = datei09
        _Datei10 = datei10
        _EMailPrgNummer = emailprgnummer
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Ladet Objekte der Klasse emailprogramm.
    ''' </summary>
    ''' <param name="sFelder">Zurückzugebende Felder der Tabelle emailprogramm, durch Komma getrennt.
    ''' Wollen Sie alle Felder ausgegeben bekommen, geben Sie * an.
    ''' Felder, die nicht angegeben wurden, bleiben im emailprogramm-Objekt ungesetzt.
    ''' </param>
    ''' <param name="WhereBediengung">Where-Bedingung der Select-Abfrage auf die Tabelle emailprogramm</param>
    Public Function Getemailprogramm(ByVal sFelder As String, ByVal WhereBediengung As String _
                              , ByVal Datenbank as Database.Database
                              ) As ObservableCollection (Of emailprogramm)
        ' The collection exists before the query runs and is returned even when no row matches, so
        ' callers get an empty collection rather than Nothing. The method neither reads nor
        ' changes the instance it is called on; every row becomes a fresh object.
        Dim Liste As New ObservableCollection(Of emailprogramm)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Uppercases the field list and removes every "EMAILPROGRAMM." prefix, so qualified and
        ' unqualified names in any letter case match the uppercase Case labels below. Example:
        ' "emailprogramm.Nummer, Send01" becomes "NUMMER, SEND01" and splits into "NUMMER" and "
        ' SEND01". The leading space is removed by the Trim in the Select Case. Only the mapping
        ' uses this array; the SQL text keeps sFelder as given.
        Dim Fields() As String = Split(sFelder.ToUpper.Replace("EMAILPROGRAMM.", ""), ",")

        ' Only the exact string "*" takes the all-columns path, both here and in the mapping
        ' further down. Any other text, including "*" with surrounding spaces, is handled as a
        ' field list. In that case "*" matches no Case label, so the objects get no values
        ' assigned.
        If sFelder = "*" Then
            ' In Visual Basic a string that is Nothing compares equal to String.Empty, so passing
            ' Nothing as the condition also produces a query without WHERE.
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM emailprogramm;"
            Else
                ' The condition is placed after WHERE verbatim, so it must be a complete MySQL
                ' condition. Example: "Nummer = 3" gives "SELECT * FROM emailprogramm WHERE Nummer
                ' = 3; ".
                sql = String.Format("SELECT * FROM emailprogramm WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                ' The field list goes into the SELECT unchanged, before the uppercasing and prefix
                ' removal done for the mapping. A qualified name such as emailprogramm.Nummer is
                ' therefore valid SQL here, and MySQL still names the result column Nummer, which
                ' GetOrdinal later finds.
                sql = String.Format("SELECT {0} FROM emailprogramm;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM emailprogramm WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM emailprogramm;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM emailprogramm WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using disposes the container when the block ends, also when a conversion inside the loop
        ' throws. In that case the reader is released before the exception leaves the method, and
        ' no partial list is returned.
        Using daten As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            ' With zero rows the loop never runs, and Liste stays empty.
            If daten.Reader.HasRows Then
                Do While daten.Reader.Read
                    ' Each row gets a new object that starts with defaults: Nummer -1, strings
                    ' Nothing, TStamp at the minimum date. Any column that is NULL or was not
                    ' selected keeps these values.
                    Dim objekt As New emailprogramm

                    ' In this branch the NULL tests use fixed ordinals 0 to 35, while the values
                    ' are fetched by name. The table's column order must therefore be exactly
                    ' Nummer, EMailProgramm, EMailProgrammPfad, FensterTitel, Send01 to Send20,
                    ' Datei01 to Datei10, EMailPrgNummer, TStamp. If a column were added or moved,
                    ' a NULL test would check a different column than the one read.
                    If sFelder = "*" Then
                        ' The value is assigned through the property setter, so loading raises one
                        ' change notification per non-NULL column on each new object.
                        If daten.Reader.IsDBNull(0) = False Then objekt.Nummer = CLng(daten.Reader.Item("Nummer"))
                        ' The IsDBNull test is what keeps NULL columns at Nothing. Without it,
                        ' ToString on DBNull would yield an empty string, and NULL and empty text
                        ' could no longer be told apart on the object.
                        If daten.Reader.IsDBNull(1) = False Then objekt.EMailProgramm = (daten.Reader.Item("EMailProgramm")).ToString
                        If daten.Reader.IsDBNull(2) = False Then objekt.EMailProgrammPfad = (daten.Reader.Item("EMailProgrammPfad")).ToString
                        If daten.Reader.IsDBNull(3) = False Then objekt.FensterTitel = (daten.Reader.Item("FensterTitel")).ToString
                        If daten.Reader.IsDBNull(4) = False Then objekt.Send01 = (daten.Reader.Item("Send01")).ToString
                        If daten.Reader.IsDBNull(5) = False Then objekt.Send02 = (daten.Reader.Item("Send02")).ToString
                        If daten.Reader.IsDBNull(6) = False Then objekt.Send03 = (daten.Reader.Item("Send03")).ToString
                        If daten.Reader.IsDBNull(7) = False Then objekt.Send04 = (daten.Reader.Item("Send04")).ToString
                        If daten.Reader.IsDBNull(8) = False Then objekt.Send05 = (daten.Reader.Item("Send05")).ToString
                        If daten.Reader.IsDBNull(9) = False Then objekt.Send06 = (daten.Reader.Item("Send06")).ToString
                        If daten.Reader.IsDBNull(10) = False Then objekt.Send07 = (daten.Reader.Item("Send07")).ToString
                        If daten.Reader.IsDBNull(11) = False Then objekt.Send08 = (daten.Reader.Item("Send08")).ToString
                        If daten.Reader.IsDBNull(12) = False Then objekt.Send09 = (daten.Reader.Item("Send09")).ToString
                        If daten.Reader.IsDBNull(13) = False Then objekt.Send10 = (daten.Reader.Item("Send10")).ToString
                        If daten.Reader.IsDBNull(14) = False Then objekt.Send11 = (daten.Reader.Item("Send11")).ToString
                        If daten.Reader.IsDBNull(15) = False Then objekt.Send12 = (daten.Reader.Item("Send12")).ToString
                        If daten.Reader.IsDBNull(16) = False Then objekt.Send13 = (daten.Reader.Item("Send13")).ToString
                        If daten.Reader.IsDBNull(17) = False Then objekt.Send14 = (daten.Reader.Item("Send14")).ToString
                        If daten.Reader.IsDBNull(18) = False Then objekt.Send15 = (daten.Reader.Item("Send15")).ToString
                        If daten.Reader.IsDBNull(19) = False Then objekt.Send16 = (daten.Reader.Item("Send16")).ToString
                        If daten.Reader.IsDBNull(20) = False Then objekt.Send17 = (daten.Reader.Item("Send17")).ToString
                        If daten.Reader.IsDBNull(21) = False Then objekt.Send18 = (daten.Reader.Item("Send18")).ToString
                        If daten.Reader.IsDBNull(22) = False Then objekt.Send19 = (daten.Reader.Item("Send19")).ToString
                        If daten.Reader.IsDBNull(23) = False Then objekt.Send20 = (daten.Reader.Item("Send20")).ToString
                        If daten.Reader.IsDBNull(24) = False Then objekt.Datei01 = (daten.Reader.Item("Datei01")).ToString
                        If daten.Reader.IsDBNull(25) = False Then objekt.Datei02 = (daten.Reader.Item("Datei02")).ToString
                        If daten.Reader.IsDBNull(26) = False Then objekt.Datei03 = (daten.Reader.Item("Datei03")).ToString
                        If daten.Reader.IsDBNull(27) = False Then objekt.Datei04 = (daten.Reader.Item("Datei04")).ToString
                        If daten.Reader.IsDBNull(28) = False Then objekt.Datei05 = (daten.Reader.Item("Datei05")).ToString
                        If daten.Reader.IsDBNull(29) = False Then objekt.Datei06 = (daten.Reader.Item("Datei06")).ToString
                        If daten.Reader.IsDBNull(30) = False Then objekt.Datei07 = (daten.Reader.Item("Datei07")).ToString
                        If daten.Reader.IsDBNull(31) = False Then objekt.Datei08 = (daten.Reader.Item("Datei08")).ToString
                        If daten.Reader.IsDBNull(32) = False Then objekt.Datei09 = (daten.Reader.Item("Datei09")).ToString
                        If daten.Reader.IsDBNull(33) = False Then objekt.Datei10 = (daten.Reader.Item("Datei10")).ToString
                        If daten.Reader.IsDBNull(34) = False Then objekt.EMailPrgNummer = (daten.Reader.Item("EMailPrgNummer")).ToString
                        ' TStamp is read typed with GetDateTime by column name, unlike the text
                        ' columns, which all go through ToString.
                        If daten.Reader.IsDBNull(35) = False Then objekt.TStamp = daten.Reader.GetDateTime("TStamp")
                    Else
                        ' Each requested name is matched by name, so column order does not matter
                        ' in this branch. Names outside the Case list, such as expressions,
                        ' aliases or misspellings, are skipped without error. A name listed twice
                        ' is simply assigned twice with the same value.
                        For Each sFeld In Fields
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal resolves the column by name in the current
                                    ' result. The column is present because the same name was put
                                    ' into the SELECT list from sFelder.
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Nummer")) = False Then objekt.Nummer = CLng(daten.Reader.Item("Nummer"))
                                Case "EMAILPROGRAMM"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("EMailProgramm")) = False Then objekt.EMailProgramm = (daten.Reader.Item("EMailProgramm")).ToString
                                Case "EMAILPROGRAMMPFAD"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("EMailProgrammPfad")) = False Then objekt.EMailProgrammPfad = (daten.Reader.Item("EMailProgrammPfad")).ToString
                                Case "FENSTERTITEL"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("FensterTitel")) = False Then objekt.FensterTitel = (daten.Reader.Item("FensterTitel")).ToString
                                Case "SEND01"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send01")) = False Then objekt.Send01 = (daten.Reader.Item("Send01")).ToString
                                Case "SEND02"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send02")) = False Then objekt.Send02 = (daten.Reader.Item("Send02")).ToString
                                Case "SEND03"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send03")) = False Then objekt.Send03 = (daten.Reader.Item("Send03")).ToString
                                Case "SEND04"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send04")) = False Then objekt.Send04 = (daten.Reader.Item("Send04")).ToString
                                Case "SEND05"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send05")) = False Then objekt.Send05 = (daten.Reader.Item("Send05")).ToString
                                Case "SEND06"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send06")) = False Then objekt.Send06 = (daten.Reader.Item("Send06")).ToString
                                Case "SEND07"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send07")) = False Then objekt.Send07 = (daten.Reader.Item("Send07")).ToString
                                Case "SEND08"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send08")) = False Then objekt.Send08 = (daten.Reader.Item("Send08")).ToString
                                Case "SEND09"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send09")) = False Then objekt.Send09 = (daten.Reader.Item("Send09")).ToString
                                Case "SEND10"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send10")) = False Then objekt.Send10 = (daten.Reader.Item("Send10")).ToString
                                Case "SEND11"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send11")) = False Then objekt.Send11 = (daten.Reader.Item("Send11")).ToString
                                Case "SEND12"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send12")) = False Then objekt.Send12 = (daten.Reader.Item("Send12")).ToString
                                Case "SEND13"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send13")) = False Then objekt.Send13 = (daten.Reader.Item("Send13")).ToString
                                Case "SEND14"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send14")) = False Then objekt.Send14 = (daten.Reader.Item("Send14")).ToString
                                Case "SEND15"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send15")) = False Then objekt.Send15 = (daten.Reader.Item("Send15")).ToString
                                Case "SEND16"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send16")) = False Then objekt.Send16 = (daten.Reader.Item("Send16")).ToString
                                Case "SEND17"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send17")) = False Then objekt.Send17 = (daten.Reader.Item("Send17")).ToString
                                Case "SEND18"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send18")) = False Then objekt.Send18 = (daten.Reader.Item("Send18")).ToString
                                Case "SEND19"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send19")) = False Then objekt.Send19 = (daten.Reader.Item("Send19")).ToString
                                Case "SEND20"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Send20")) = False Then objekt.Send20 = (daten.Reader.Item("Send20")).ToString
                                Case "DATEI01"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei01")) = False Then objekt.Datei01 = (daten.Reader.Item("Datei01")).ToString
                                Case "DATEI02"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei02")) = False Then objekt.Datei02 = (daten.Reader.Item("Datei02")).ToString
                                Case "DATEI03"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei03")) = False Then objekt.Datei03 = (daten.Reader.Item("Datei03")).ToString
                                Case "DATEI04"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei04")) = False Then objekt.Datei04 = (daten.Reader.Item("Datei04")).ToString
                                Case "DATEI05"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei05")) = False Then objekt.Datei05 = (daten.Reader.Item("Datei05")).ToString
                                Case "DATEI06"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei06")) = False Then objekt.Datei06 = (daten.Reader.Item("Datei06")).ToString
                                Case "DATEI07"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei07")) = False Then objekt.Datei07 = (daten.Reader.Item("Datei07")).ToString
                                Case "DATEI08"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei08")) = False Then objekt.Datei08 = (daten.Reader.Item("Datei08")).ToString
                                Case "DATEI09"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei09")) = False Then objekt.Datei09 = (daten.Reader.Item("Datei09")).ToString
                                Case "DATEI10"
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("Datei10")) = False Then objekt.Datei10 = (daten.Reader.Item("Datei10")).ToString
                                Case "EMAILPRGNUMMER"
                                    ' Same pattern as the other text columns: a NULL leaves the
                                    ' property at Nothing, and any other value is stored as its
                                    ' string form.
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("EMailPrgNummer")) = False Then objekt.EMailPrgNummer = (daten.Reader.Item("EMailPrgNummer")).ToString
                                Case "TSTAMP"
                                    ' As in the "*" branch, TStamp is the only column read with a
                                    ' typed accessor instead of ToString.
                                    If daten.Reader.IsDBNull(daten.Reader.GetOrdinal("TStamp")) = False Then objekt.TStamp = daten.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Stores the Datenbank argument on each object through the inherited Database
                    ' property before adding it. Every item in the returned list therefore refers
                    ' to the same instance that loaded it.
                    objekt.Database = Datenbank
                    ' Rows are appended in the order the reader delivers them. Unless the
                    ' condition passed in contains an ORDER BY, that order is whatever MySQL
                    ' returns.
                    Liste.Add(objekt)
                Loop

            End If
        End using
        Return Liste
    End Function

    ''' <summary>
    ''' Die Update-Funktion aktuallisiert einen Datensatz wenn folgende Bedingung zutrifft: Nummer = Nummer.
    ''' Die Update-Funktion legt auch einen Datensatz an, wenn er noch nicht existiert!
    ''' </summary>
    Public Function Update( _
            ByVal AnlegenWennNeu As Boolean _
        , ByVal Datenbank As Database.Database _
        ) As Boolean

        ' existsRecord is asked about a row in emailprogramm whose Nummer equals the current key.
        ' The INSERT branch runs only when it returns False and AnlegenWennNeu is True. Every
        ' other combination, including a missing row with AnlegenWennNeu False, builds the UPDATE,
        ' which then matches no row.
        Dim istNeu As Boolean = altatec.Database.MySql.existsRecord("emailprogramm", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty
        If istNeu = False And AnlegenWennNeu = True Then
            ' The -1 sentinel is replaced only in the insert branch. ZählerID("emailprogramm") is
            ' called on Datenbank, or on a new Database instance when Datenbank is Nothing, and
            ' the result is assigned through the property, which raises a notification. An object
            ' that already has a key keeps it.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("emailprogramm")
            ' The INSERT lists 35 columns and leaves out TStamp. Every string goes through SqlWert
            ' and is wrapped in single quotes, so a Nothing property is stored as an empty string,
            ' never as NULL; Nummer is concatenated as a bare number. Example: with key 7,
            ' EMailProgramm = "Mail" and all other strings Nothing, the VALUES part begins (7,
            ' 'Mail', '', '' and continues with '' for each remaining column.
            sql = "INSERT INTO emailprogramm(Nummer, EMailProgramm, EMailProgrammPfad, FensterTitel, Send01, Send02, Send03, Send04, Send05, Send06, Send07, Send08, Send09, Send10, Send11, Send12, Send13, Send14, Send15, Send16, Send17, Send18, Send19, Send20, Datei01, Datei02, Datei03, Datei04, Datei05, Datei06, Datei07, Datei08, Datei09, Datei10, EMailPrgNummer) VALUES (" & Nummer & ", '" & SqlWert(EMailProgramm) & "', '" & SqlWert(EMailProgrammPfad) & "', '" & SqlWert(FensterTitel) & "', '" & SqlWert(Send01) & "', '" & SqlWert(Send02) & "', '" & SqlWert(Send03) & "', '" & SqlWert(Send04) & "', '" & SqlWert(Send05) & "', '" & SqlWert(Send06) & "', '" & SqlWert(Send07) & "', '" & SqlWert(Send08) & "', '" & SqlWert(Send09) & "', '" & SqlWert(Send10) & "', '" & SqlWert(Send11) & "', '" & SqlWert(Send12) & "', '" & SqlWert(Send13) & "', '" & SqlWert(Send14) & "', '" & SqlWert(Send15) & "', '" & SqlWert(Send16) & "', '" & SqlWert(Send17) & "', '" & SqlWert(Send18) & "', '" & SqlWert(Send19) & "', '" & SqlWert(Send20) & "', '" & SqlWert(Datei01) & "', '" & SqlWert(Datei02) & "', '" & SqlWert(Datei03) & "', '" & SqlWert(Datei04) & "', '" & SqlWert(Datei05) & "', '" & SqlWert(Datei06) & "', '" & SqlWert(Datei07) & "', '" & SqlWert(Datei08) & "', '" & SqlWert(Datei09) & "', '" & SqlWert(Datei10) & "', '" & SqlWert(EMailPrgNummer) & "');"
        Else
            ' The UPDATE writes the same 35 columns as the INSERT, again without TStamp, and also
            ' sets Nummer to its own value. The WHERE on Nummer limits the change to rows carrying
            ' this key; an object still holding -1 therefore targets rows keyed -1.
            sql = "UPDATE emailprogramm SET Nummer = " & Nummer & ", EMailProgramm = '" & SqlWert(EMailProgramm) & "', EMailProgrammPfad = '" & SqlWert(EMailProgrammPfad) & "', FensterTitel = '" & SqlWert(FensterTitel) & "', Send01 = '" & SqlWert(Send01) & "', Send02 = '" & SqlWert(Send02) & "', Send03 = '" & SqlWert(Send03) & "', Send04 = '" & SqlWert(Send04) & "', Send05 = '" & SqlWert(Send05) & "', Send06 = '" & SqlWert(Send06) & "', Send07 = '" & SqlWert(Send07) & "', Send08 = '" & SqlWert(Send08) & "', Send09 = '" & SqlWert(Send09) & "', Send10 = '" & SqlWert(Send10) & "', Send11 = '" & SqlWert(Send11) & "', Send12 = '" & SqlWert(Send12) & "', Send13 = '" & SqlWert(Send13) & "', Send14 = '" & SqlWert(Send14) & "', Send15 = '" & SqlWert(Send15) & "', Send16 = '" & SqlWert(Send16) & "', Send17 = '" & SqlWert(Send17) & "', Send18 = '" & SqlWert(Send18) & "', Send19 = '" & SqlWert(Send19) & "', Send20 = '" & SqlWert(Send20) & "', Datei01 = '" & SqlWert(Datei01) & "', Datei02 = '" & SqlWert(Datei02) & "', Datei03 = '" & SqlWert(Datei03) & "', Datei04 = '" & SqlWert(Datei04) & "', Datei05 = '" & SqlWert(Datei05) & "', Datei06 = '" & SqlWert(Datei06) & "', Datei07 = '" & SqlWert(Datei07) & "', Datei08 = '" & SqlWert(Datei08) & "', Datei09 = '" & SqlWert(Datei09) & "', Datei10 = '" & SqlWert(Datei10) & "', EMailPrgNummer = '" & SqlWert(EMailPrgNummer) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' Returns Convert.ToBoolean of whatever ExecuteNonQuery gives back. For a numeric result,
        ' 0 yields False and any other value yields True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank as Database.Database) As Boolean
        ' Removes the rows whose Nummer equals this object's key, using the same numeric
        ' concatenation as Update. The object itself is not reset, so its Nummer and all other
        ' properties keep their values after the delete.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM emailprogramm WHERE Nummer = " & Nummer, Datenbank))
    End Function

    Private Shared Function SqlWert(ByVal wert As String) As String
        ' Nothing becomes the empty string, so the callers' concatenation always yields a quoted
        ' literal '' instead of failing or writing NULL.
        If wert Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString escapes quote and backslash characters, so a value such as it's
        ' becomes it\'s and does not end the surrounding literal early. The callers add the single
        ' quotes themselves; the result is meant only for use between them.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function
#End Region
End Class
