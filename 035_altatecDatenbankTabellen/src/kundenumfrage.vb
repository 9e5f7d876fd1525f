Imports MySql.Data.MySqlClient
Imports altatec.Database.MySql

Public Class kundenumfrage
    Inherits MVVM.EntitieBase


#Region "Var"
    ''' <summary>
    ''' Minus one marks a record that has not been stored yet; Update checks for this value before
    ''' inserting and then draws a new number from ZählerID("kundenumfrage").
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Notiz As String
    Private _ALTATECNummer As Long
    Private _ASPNummer As Long
    Private _ASPName As String
    Private _ZufriedenheitHASP As Long
    Private _ZufriedenheitAlle As Long
    Private _AnzahlUser As Long
    ''' <summary>
    ''' The JN columns are kept as plain Integer values; nothing in this class limits them to a
    ''' range, so whatever the database or caller supplies is stored and written back as a number.
    ''' </summary>
    Private _NLAngekommenJN As Integer
    Private _NLGelesenJN As Integer
    Private _Problem_TicketJN As Integer
    Private _ReferenzJN As Integer
    Private _InterviewJN As Integer
    Private _WeiterempfehlenJN As Integer
    Private _NLNotiz As String
    Private _TicketNotiz As String
    Private _Verbesserungen As String
    Private _Probleme As String
    Private _Anwender As String
    Private _Computer As String
    ''' <summary>
    ''' Datum is read and written by this class, while TStamp is only read: Update leaves it out of
    ''' both the INSERT and the UPDATE statement, so its stored value is never changed from here.
    ''' </summary>
    Private _Datum As Date
    Private _TStamp As Date
    Private _SchulungJN As Integer
    Private _Reaktionszeit As Integer
    Private _Qualität As Integer

#End Region


#Region "Construct"
    ''' <summary>
    ''' Leaves every field at its default: Nummer at -1, strings at Nothing, numbers at 0, dates at
    ''' Date.MinValue. Getkundenumfrage builds each row on such an instance, so columns that are not
    ''' selected, or are NULL, keep these defaults.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets the fields directly instead of going through the properties, so building an object this
    ''' way raises no PropertyChanged notifications. Passing -1 as nummer lets Update treat the
    ''' object as new and assign a number on insert.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal notiz As String, ByVal emisnummer As Long, ByVal aspnummer As Long, ByVal aspname As String, ByVal zufriedenheithasp As Long, ByVal zufriedenheitalle As Long, ByVal anzahluser As Long, ByVal nlangekommenjn As Integer, ByVal nlgelesenjn As Integer, ByVal problem_ticketjn As Integer, ByVal referenzjn As Integer, ByVal interviewjn As Integer, ByVal weiterempfehlenjn As Integer, ByVal nlnotiz As String, ByVal ticketnotiz As String, ByVal verbesserungen As String, ByVal probleme As String, ByVal anwender As String, ByVal computer As String, ByVal datum As Date, ByVal tstamp As Date, ByVal schulungjn As Integer, ByVal reaktionszeit As Integer, ByVal qualität As Integer)
        Me._Nummer = nummer
        Me._Notiz = notiz
        ' The parameter named emisnummer fills ALTATECNummer; Getkundenumfrage likewise accepts
        ' EMISNUMMER in a field list as another name for the same column.
        Me._ALTATECNummer = emisnummer
        Me._ASPNummer = aspnummer
        Me._ASPName = aspname
        Me._ZufriedenheitHASP = zufriedenheithasp
        Me._ZufriedenheitAlle = zufriedenheitalle
        Me._AnzahlUser = anzahluser
        Me._NLAngekommenJN = nlangekommenjn
        Me._NLGelesenJN = nlgelesenjn
        Me._Problem_TicketJN = problem_ticketjn
        Me._ReferenzJN = referenzjn
        Me._InterviewJN = interviewjn
        Me._WeiterempfehlenJN = weiterempfehlenjn
        Me._NLNotiz = nlnotiz
        Me._TicketNotiz = ticketnotiz
        Me._Verbesserungen = verbesserungen
        Me._Probleme = probleme
        Me._Anwender = anwender
        Me._Computer = computer
        Me._Datum = datum
        Me._TStamp = tstamp
        Me._SchulungJN = schulungjn
        Me._Reaktionszeit = reaktionszeit
        Me._Qualität = qualität
    End Sub
#End Region


#Region "Property"
    ''' <summary>
    ''' Every property follows the same pattern: store the value, then call NotifyPropertyChanged
    ''' with the property name as a literal string. The string must match the property name exactly
    ''' for bound views to refresh, so renaming a property also means changing this string.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return Me._Nummer
        End Get
        Set(value As Long)
            Me._Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Notiz As String
        Get
            Return Me._Notiz
        End Get
        Set(value As String)
            Me._Notiz = value
            Me.NotifyPropertyChanged("Notiz")
        End Set
    End Property

    Public Property ALTATECNummer As Long
        Get
            Return Me._ALTATECNummer
        End Get
        Set(value As Long)
            Me._ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property ASPNummer As Long
        Get
            Return Me._ASPNummer
        End Get
        Set(value As Long)
            Me._ASPNummer = value
            Me.NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property ASPName As String
        Get
            Return Me._ASPName
        End Get
        Set(value As String)
            Me._ASPName = value
            Me.NotifyPropertyChanged("ASPName")
        End Set
    End Property

    Public Property ZufriedenheitHASP As Long
        Get
            Return Me._ZufriedenheitHASP
        End Get
        Set(value As Long)
            Me._ZufriedenheitHASP = value
            Me.NotifyPropertyChanged("ZufriedenheitHASP")
        End Set
    End Property

    Public Property ZufriedenheitAlle As Long
        Get
            Return Me._ZufriedenheitAlle
        End Get
        Set(value As Long)
            Me._ZufriedenheitAlle = value
            Me.NotifyPropertyChanged("ZufriedenheitAlle")
        End Set
    End Property

    Public Property AnzahlUser As Long
        Get
            Return Me._AnzahlUser
        End Get
        Set(value As Long)
            Me._AnzahlUser = value
            Me.NotifyPropertyChanged("AnzahlUser")
        End Set
    End Property

    Public Property NLAngekommenJN As Integer
        Get
            Return Me._NLAngekommenJN
        End Get
        Set(value As Integer)
            Me._NLAngekommenJN = value
            Me.NotifyPropertyChanged("NLAngekommenJN")
        End Set
    End Property

    Public Property NLGelesenJN As Integer
        Get
            Return Me._NLGelesenJN
        End Get
        Set(value As Integer)
            Me._NLGelesenJN = value
            Me.NotifyPropertyChanged("NLGelesenJN")
        End Set
    End Property

    Public Property Problem_TicketJN As Integer
        Get
            Return Me._Problem_TicketJN
        End Get
        Set(value As Integer)
            Me._Problem_TicketJN = value
            Me.NotifyPropertyChanged("Problem_TicketJN")
        End Set
    End Property

    Public Property ReferenzJN As Integer
        Get
            Return Me._ReferenzJN
        End Get
        Set(value As Integer)
            Me._ReferenzJN = value
            Me.NotifyPropertyChanged("ReferenzJN")
        End Set
    End Property

    Public Property InterviewJN As Integer
        Get
            Return Me._InterviewJN
        End Get
        Set(value As Integer)
            Me._InterviewJN = value
            Me.NotifyPropertyChanged("InterviewJN")
        End Set
    End Property

    Public Property WeiterempfehlenJN As Integer
        Get
            Return Me._WeiterempfehlenJN
        End Get
        Set(value As Integer)
            Me._WeiterempfehlenJN = value
            Me.NotifyPropertyChanged("WeiterempfehlenJN")
        End Set
    End Property

    Public Property NLNotiz As String
        Get
            Return Me._NLNotiz
        End Get
        Set(value As String)
            Me._NLNotiz = value
            Me.NotifyPropertyChanged("NLNotiz")
        End Set
    End Property

    Public Property TicketNotiz As String
        Get
            Return Me._TicketNotiz
        End Get
        Set(value As String)
            Me._TicketNotiz = value
            Me.NotifyPropertyChanged("TicketNotiz")
        End Set
    End Property

    Public Property Verbesserungen As String
        Get
            Return Me._Verbesserungen
        End Get
        Set(value As String)
            Me._Verbesserungen = value
            Me.NotifyPropertyChanged("Verbesserungen")
        End Set
    End Property

    Public Property Probleme As String
        Get
            Return Me._Probleme
        End Get
        Set(value As String)
            Me._Probleme = value
            Me.NotifyPropertyChanged("Probleme")
        End Set
    End Property

    Public Property Anwender As String
        Get
            Return Me._Anwender
        End Get
        Set(value As String)
            Me._Anwender = value
            Me.NotifyPropertyChanged("Anwender")
        End Set
    End Property

    Public Property Computer As String
        Get
            Return Me._Computer
        End Get
        Set(value As String)
            Me._Computer = value
            Me.NotifyPropertyChanged("Computer")
        End Set
    End Property

    Public Property Datum As Date
        Get
            Return Me._Datum
        End Get
        Set(value As Date)
            Me._Datum = value
            Me.NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property TStamp As Date
        Get
            Return Me._TStamp
        End Get
        Set(value As Date)
            Me._TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property SchulungJN As Integer
        Get
            Return Me._SchulungJN
        End Get
        Set(value As Integer)
            Me._SchulungJN = value
            Me.NotifyPropertyChanged("SchulungJN")
        End Set
    End Property

    Public Property Reaktionszeit As Integer
        Get
            Return Me._Reaktionszeit
        End Get
        Set(value As Integer)
            Me._Reaktionszeit = value
            Me.NotifyPropertyChanged("Reaktionszeit")
        End Set
    End Property

    ''' <summary>
    ''' The name contains an umlaut, and the same spelling is used in the SQL column lists and in
    ''' the QUALITÄT case label of Getkundenumfrage, so all of them have to stay in step.
    ''' </summary>
    Public Property Qualität As Integer
        Get
            Return Me._Qualität
        End Get
        Set(value As Integer)
            Me._Qualität = value
            Me.NotifyPropertyChanged("Qualität")
        End Set
    End Property

#End Region


#Region "Functions"
    ''' <summary>
    ''' Runs a SELECT on the kundenumfrage table and turns each row into a new kundenumfrage object.
    ''' sFelder is either "*" or a comma-separated column list, and WhereBediengung is an optional
    ''' condition without the WHERE keyword. The instance this is called on is never changed;
    ''' results come back only in the returned collection.
    ''' </summary>
    Public Function Getkundenumfrage(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of kundenumfrage)
        Dim ListTempValues As New ObjectModel.ObservableCollection(Of kundenumfrage)

        ' Runs on every call, before any SQL text is built or sent.
        Call altatecClient.Init(Nothing)
        Dim ExecuteString As String = String.Empty

        ' Normalizes the field list so it can be matched against the upper-case case labels below.
        ' Example: "kundenumfrage.Nummer, Notiz" is upper-cased and loses its table prefix, giving
        ' "NUMMER" and " NOTIZ"; the Trim in the loop later turns the second into "NOTIZ".
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("KUNDENUMFRAGE" & ".", ""), ",")

        ' A field list of exactly "*" selects every column. Any other text, including lower or
        ' mixed case, is inserted into the statement as given.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                ExecuteString = "SELECT * FROM kundenumfrage;"
            Else
                ' The condition text is placed after WHERE exactly as passed, so callers supply
                ' only the condition itself, for example "Nummer = 5", which produces "SELECT *
                ' FROM kundenumfrage WHERE Nummer = 5; ".
                ExecuteString = String.Format("SELECT * FROM kundenumfrage WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                ExecuteString = String.Format("SELECT {0} FROM kundenumfrage;", sFelder)
            Else
                ExecuteString = String.Format("SELECT {0} FROM kundenumfrage WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' An empty WhereBediengung leaves out the WHERE clause entirely. With sFelder = "*" this
        ' produces the same text as the branch above, for example "SELECT * FROM kundenumfrage;".
        If WhereBediengung = String.Empty Then
            ExecuteString = String.Format("SELECT {0} FROM kundenumfrage;", sFelder)
        Else
            ExecuteString = String.Format("SELECT {0} FROM kundenumfrage WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The container returned by GetContainer is disposed when the Using block ends, including
        ' when a conversion inside the loop throws. In that case the rows read so far are
        ' discarded along with the partial collection.
        Using Reader = GetContainer(ExecuteString, Datenbank)

            ' If the query returns no rows, the loop is skipped and an empty collection is
            ' returned, not Nothing.
            If Reader.Reader.HasRows Then
                While Reader.Reader.Read
                    ' Each row gets its own fresh object, so fields that are not read keep the
                    ' defaults of the parameterless constructor rather than values from the
                    ' previous row.
                    Dim tempValuemComponent = New kundenumfrage()

                    ' In the "*" branch, NULL checks use fixed column positions 0 to 24, while
                    ' values are read by column name. This relies on the table returning its
                    ' columns in exactly the order listed here; any other order would test one
                    ' column for NULL and then read a different one.
                    If sFelder = "*" Then

                        ' Every column is guarded the same way: a NULL value leaves the property
                        ' at its default and raises no change notification, while a non-NULL value
                        ' goes through the setter and raises one.
                        If Reader.Reader.IsDBNull(0) = False Then
                            tempValuemComponent.Nummer = CLng(Reader.Reader("Nummer"))
                        End If

                        If Reader.Reader.IsDBNull(1) = False Then
                            tempValuemComponent.Notiz = Reader.Reader("Notiz").ToString
                        End If

                        If Reader.Reader.IsDBNull(2) = False Then
                            tempValuemComponent.ALTATECNummer = CLng(Reader.Reader("ALTATECNummer"))
                        End If

                        If Reader.Reader.IsDBNull(3) = False Then
                            tempValuemComponent.ASPNummer = CLng(Reader.Reader("ASPNummer"))
                        End If

                        If Reader.Reader.IsDBNull(4) = False Then
                            tempValuemComponent.ASPName = Reader.Reader("ASPName").ToString
                        End If

                        If Reader.Reader.IsDBNull(5) = False Then
                            tempValuemComponent.ZufriedenheitHASP = CLng(Reader.Reader("ZufriedenheitHASP"))
                        End If

                        If Reader.Reader.IsDBNull(6) = False Then
                            tempValuemComponent.ZufriedenheitAlle = CLng(Reader.Reader("ZufriedenheitAlle"))
                        End If

                        If Reader.Reader.IsDBNull(7) = False Then
                            tempValuemComponent.AnzahlUser = CLng(Reader.Reader("AnzahlUser"))
                        End If

                        If Reader.Reader.IsDBNull(8) = False Then
                            tempValuemComponent.NLAngekommenJN = CInt(Reader.Reader("NLAngekommenJN"))
                        End If

                        If Reader.Reader.IsDBNull(9) = False Then
                            tempValuemComponent.NLGelesenJN = CInt(Reader.Reader("NLGelesenJN"))
                        End If

                        If Reader.Reader.IsDBNull(10) = False Then
                            tempValuemComponent.Problem_TicketJN = CInt(Reader.Reader("Problem_TicketJN"))
                        End If

                        If Reader.Reader.IsDBNull(11) = False Then
                            tempValuemComponent.ReferenzJN = CInt(Reader.Reader("ReferenzJN"))
                        End If

                        If Reader.Reader.IsDBNull(12) = False Then
                            tempValuemComponent.InterviewJN = CInt(Reader.Reader("InterviewJN"))
                        End If

                        If Reader.Reader.IsDBNull(13) = False Then
                            tempValuemComponent.WeiterempfehlenJN = CInt(Reader.Reader("WeiterempfehlenJN"))
                        End If

                        If Reader.Reader.IsDBNull(14) = False Then
                            tempValuemComponent.NLNotiz = Reader.Reader("NLNotiz").ToString
                        End If

                        If Reader.Reader.IsDBNull(15) = False Then
                            tempValuemComponent.TicketNotiz = Reader.Reader("TicketNotiz").ToString
                        End If

                        If Reader.Reader.IsDBNull(16) = False Then
                            tempValuemComponent.Verbesserungen = Reader.Reader("Verbesserungen").ToString
                        End If

                        If Reader.Reader.IsDBNull(17) = False Then
                            tempValuemComponent.Probleme = Reader.Reader("Probleme").ToString
                        End If

                        If Reader.Reader.IsDBNull(18) = False Then
                            tempValuemComponent.Anwender = Reader.Reader("Anwender").ToString
                        End If

                        If Reader.Reader.IsDBNull(19) = False Then
                            tempValuemComponent.Computer = Reader.Reader("Computer").ToString
                        End If

                        If Reader.Reader.IsDBNull(20) = False Then
                            ' Dates are read with the reader's typed GetDateTime instead of a
                            ' CDate conversion, so the column must hold a value the provider can
                            ' return as a DateTime.
                            tempValuemComponent.Datum = Reader.Reader.GetDateTime("Datum")
                        End If

                        If Reader.Reader.IsDBNull(21) = False Then
                            tempValuemComponent.TStamp = Reader.Reader.GetDateTime("TStamp")
                        End If

                        If Reader.Reader.IsDBNull(22) = False Then
                            tempValuemComponent.SchulungJN = CInt(Reader.Reader("SchulungJN"))
                        End If

                        If Reader.Reader.IsDBNull(23) = False Then
                            tempValuemComponent.Reaktionszeit = CInt(Reader.Reader("Reaktionszeit"))
                        End If

                        If Reader.Reader.IsDBNull(24) = False Then
                            tempValuemComponent.Qualität = CInt(Reader.Reader("Qualität"))
                        End If

                    Else

                        ' Only names that match a case label are copied; unknown names, and
                        ' expressions such as "COUNT(*)", are ignored. A name that does match
                        ' needs a column of that exact name in the result, because GetOrdinal
                        ' throws when the column is missing.
                        For Each sFeld As String In aFelder
                            Select Case sFeld.Trim

                                Case "NUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Nummer")) = False Then
                                        tempValuemComponent.Nummer = CLng(Reader.Reader("Nummer"))
                                    End If

                                Case "NOTIZ"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Notiz")) = False Then
                                        tempValuemComponent.Notiz = Reader.Reader("Notiz").ToString
                                    End If

                                ' Both spellings fill ALTATECNummer, but the value is always
                                ' looked up under the column name ALTATECNummer. Requesting
                                ' EMISNUMMER therefore only works if the result contains a column
                                ' with that name.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ALTATECNummer")) = False Then
                                        tempValuemComponent.ALTATECNummer = CLng(Reader.Reader("ALTATECNummer"))
                                    End If

                                Case "ASPNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ASPNummer")) = False Then
                                        tempValuemComponent.ASPNummer = CLng(Reader.Reader("ASPNummer"))
                                    End If

                                Case "ASPNAME"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ASPName")) = False Then
                                        tempValuemComponent.ASPName = Reader.Reader("ASPName").ToString
                                    End If

                                Case "ZUFRIEDENHEITHASP"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ZufriedenheitHASP")) = False Then
                                        tempValuemComponent.ZufriedenheitHASP = CLng(Reader.Reader("ZufriedenheitHASP"))
                                    End If

                                Case "ZUFRIEDENHEITALLE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ZufriedenheitAlle")) = False Then
                                        tempValuemComponent.ZufriedenheitAlle = CLng(Reader.Reader("ZufriedenheitAlle"))
                                    End If

                                Case "ANZAHLUSER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AnzahlUser")) = False Then
                                        tempValuemComponent.AnzahlUser = CLng(Reader.Reader("AnzahlUser"))
                                    End If

                                Case "NLANGEKOMMENJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("NLAngekommenJN")) = False Then
                                        tempValuemComponent.NLAngekommenJN = CInt(Reader.Reader("NLAngekommenJN"))
                                    End If

                                Case "NLGELESENJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("NLGelesenJN")) = False Then
                                        tempValuemComponent.NLGelesenJN = CInt(Reader.Reader("NLGelesenJN"))
                                    End If

                                Case "PROBLEM_TICKETJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Problem_TicketJN")) = False Then
                                        tempValuemComponent.Problem_TicketJN = CInt(Reader.Reader("Problem_TicketJN"))
                                    End If

                                Case "REFERENZJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ReferenzJN")) = False Then
                                        tempValuemComponent.ReferenzJN = CInt(Reader.Reader("ReferenzJN"))
                                    End If

                                Case "INTERVIEWJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("InterviewJN")) = False Then
                                        tempValuemComponent.InterviewJN = CInt(Reader.Reader("InterviewJN"))
                                    End If

                                Case "WEITEREMPFEHLENJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("WeiterempfehlenJN")) = False Then
                                        tempValuemComponent.WeiterempfehlenJN = CInt(Reader.Reader("WeiterempfehlenJN"))
                                    End If

                                Case "NLNOTIZ"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("NLNotiz")) = False Then
                                        tempValuemComponent.NLNotiz = Reader.Reader("NLNotiz").ToString
                                    End If

                                Case "TICKETNOTIZ"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TicketNotiz")) = False Then
                                        tempValuemComponent.TicketNotiz = Reader.Reader("TicketNotiz").ToString
                                    End If

                                Case "VERBESSERUNGEN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Verbesserungen")) = False Then
                                        tempValuemComponent.Verbesserungen = Reader.Reader("Verbesserungen").ToString
                                    End If

                                Case "PROBLEME"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Probleme")) = False Then
                                        tempValuemComponent.Probleme = Reader.Reader("Probleme").ToString
                                    End If

                                Case "ANWENDER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Anwender")) = False Then
                                        tempValuemComponent.Anwender = Reader.Reader("Anwender").ToString
                                    End If

                                Case "COMPUTER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Computer")) = False Then
                                        tempValuemComponent.Computer = Reader.Reader("Computer").ToString
                                    End If

                                Case "DATUM"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Datum")) = False Then
                                        tempValuemComponent.Datum = Reader.Reader.GetDateTime("Datum")
                                    End If

                                Case "TSTAMP"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) = False Then
                                        tempValuemComponent.TStamp = Reader.Reader.GetDateTime("TStamp")
                                    End If

                                Case "SCHULUNGJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SchulungJN")) = False Then
                                        tempValuemComponent.SchulungJN = CInt(Reader.Reader("SchulungJN"))
                                    End If

                                Case "REAKTIONSZEIT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Reaktionszeit")) = False Then
                                        tempValuemComponent.Reaktionszeit = CInt(Reader.Reader("Reaktionszeit"))
                                    End If

                                ' This label is reached only if ToUpper turns the "ä" of the
                                ' requested field into "Ä", which it does for the usual cultures.
                                Case "QUALITÄT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Qualität")) = False Then
                                        tempValuemComponent.Qualität = CInt(Reader.Reader("Qualität"))
                                    End If

                            End Select
                        Next

                    End If

                    ' Each loaded record keeps a reference to the Database it was read from.
                    tempValuemComponent.Database = Datenbank

                    ListTempValues.Add(tempValuemComponent)
                End While
            End If
        End Using

        ' Rows appear in the order the database returned them, since no ORDER BY is added unless
        ' the caller puts one into WhereBediengung.
        Return ListTempValues
    End Function

    ''' <summary>
    ''' Writes the current property values to the kundenumfrage table, choosing between INSERT and
    ''' UPDATE by whether a row with this Nummer already exists. The result is the ExecuteNonQuery
    ''' result passed through Convert.ToBoolean.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check uses the current Nummer, so an unsaved object with Nummer -1 is
        ' checked against -1 before it gets a real number.
        Dim recordexists As Boolean = existsRecord("kundenumfrage", "Nummer", Nummer, Datenbank)

        Dim ExecuteString As String = String.Empty
        ' Decision table: row exists leads to UPDATE; row missing and AnlegenWennNeu True leads to
        ' INSERT; row missing and AnlegenWennNeu False also leads to UPDATE, whose WHERE then
        ' matches no row.
        If recordexists = False And AnlegenWennNeu = True Then
            ' A new number is drawn only for the -1 marker. Any other Nummer that is not yet in
            ' the table is inserted under that number as given.
            If Nummer = -1 Then
                ' If no Database is passed, a newly created altatec.Database.Database supplies the
                ' counter value instead.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("kundenumfrage")
            End If
            ' Text values are escaped through SqlText and wrapped in single quotes, Datum is
            ' formatted by SqlDatum and quoted, and numbers are appended unquoted. For example,
            ' Nummer 12 with Notiz O'Neil becomes "VALUES (12, 'O\'Neil', ...". The VALUES list
            ' must stay in the same order as the 24 names in the column list.
            ExecuteString = "INSERT INTO kundenumfrage(Nummer, Notiz, ALTATECNummer, ASPNummer, ASPName, ZufriedenheitHASP, ZufriedenheitAlle, AnzahlUser, NLAngekommenJN, NLGelesenJN, Problem_TicketJN, ReferenzJN, InterviewJN, WeiterempfehlenJN, NLNotiz, TicketNotiz, Verbesserungen, Probleme, Anwender, Computer, Datum, SchulungJN, Reaktionszeit, Qualität) VALUES (" & Nummer & ", '" & SqlText(Notiz) & "', " & ALTATECNummer & ", " & ASPNummer & ", '" & SqlText(ASPName) & "', " & ZufriedenheitHASP & ", " & ZufriedenheitAlle & ", " & AnzahlUser & ", " & NLAngekommenJN & ", " & NLGelesenJN & ", " & Problem_TicketJN & ", " & ReferenzJN & ", " & InterviewJN & ", " & WeiterempfehlenJN & ", '" & SqlText(NLNotiz) & "', '" & SqlText(TicketNotiz) & "', '" & SqlText(Verbesserungen) & "', '" & SqlText(Probleme) & "', '" & SqlText(Anwender) & "', '" & SqlText(Computer) & "', '" & SqlDatum(Datum) & "', " & SchulungJN & ", " & Reaktionszeit & ", " & Qualität & ");"
        Else
            ' Nummer is set to its own value and also used in the WHERE clause, so this statement
            ' changes every other written column but never moves the row to a different number.
            ExecuteString = "UPDATE kundenumfrage SET Nummer = " & Nummer & ", Notiz = '" & SqlText(Notiz) & "', ALTATECNummer = " & ALTATECNummer & ", ASPNummer = " & ASPNummer & ", ASPName = '" & SqlText(ASPName) & "', ZufriedenheitHASP = " & ZufriedenheitHASP & ", ZufriedenheitAlle = " & ZufriedenheitAlle & ", AnzahlUser = " & AnzahlUser & ", NLAngekommenJN = " & NLAngekommenJN & ", NLGelesenJN = " & NLGelesenJN & ", Problem_TicketJN = " & Problem_TicketJN & ", ReferenzJN = " & ReferenzJN & ", InterviewJN = " & InterviewJN & ", WeiterempfehlenJN = " & WeiterempfehlenJN & ", NLNotiz = '" & SqlText(NLNotiz) & "', TicketNotiz = '" & SqlText(TicketNotiz) & "', Verbesserungen = '" & SqlText(Verbesserungen) & "', Probleme = '" & SqlText(Probleme) & "', Anwender = '" & SqlText(Anwender) & "', Computer = '" & SqlText(Computer) & "', Datum = '" & SqlDatum(Datum) & "', SchulungJN = " & SchulungJN & ", Reaktionszeit = " & Reaktionszeit & ", Qualität = " & Qualität & " WHERE Nummer = " & Nummer & ";"
        End If
        ' For a numeric result from ExecuteNonQuery, Convert.ToBoolean turns zero affected rows
        ' into False and any other count into True.
        Return Convert.ToBoolean(ExecuteNonQuery(ExecuteString, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes by the current Nummer only. For an object that was never saved (Nummer -1), this
        ' normally matches no row.
        Return Convert.ToBoolean(ExecuteNonQuery("DELETE FROM kundenumfrage WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string, so NULL-valued text properties are stored as '' rather
    ''' than as SQL NULL. All other text goes through MySqlHelper.EscapeString before it is placed
    ''' between single quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function
#End Region


End Class
