Imports MySql.Data.MySqlClient

''' <summary>
''' Maps one row of temp_korr, seventeen columns, to an object whose setters raise change
''' notifications through the base class. Gettemp_korr builds a SELECT from a column list and a
''' WHERE text, creates one object per returned row, copies the requested non-NULL columns into it
''' and records the database it came from. Update writes the current values back, inserting when the
''' Nummer key is missing and creation is allowed, otherwise updating by Nummer. Delete removes the
''' row by Nummer. Nummer starts at -1 until a key is assigned.
''' </summary>
Public Class temp_korr
    Inherits altatec.MVVM.EntitieBase

#Region "Variablen"
    ''' <summary>Datenbankfeld Nummer
'''<remarks> (long)
''' </remarks></summary>
Private _Nummer as long = -1
''' <summary>Datenbankfeld Was
'''<remarks> (string)
''' <para>Für dieses Feld ist Unicode aktiviert!</para></remarks></summary>
Private _Was as string
''' <summary>Datenbankfeld User
'''<remarks> (string)
''' </remarks></summary>
Private _User as string
''' <summary>Datenbankfeld Uhrzeit
'''<remarks> (DateTime)
''' </remarks></summary>
Private _Uhrzeit as DateTime
''' <summary>Datenbankfeld DSNummer
'''<remarks> (long)
''' </remarks></summary>
Private _DSNummer as long
''' <summary>Datenbankfeld ALTATECNummer
'''<remarks> (long)
''' </remarks></summary>
Private _ALTATECNummer as long
''' <summary>Datenbankfeld SicherheitsStufe
'''<remarks> (long)
''' </remarks></summary>
Private _SicherheitsStufe as long
''' <summary>Datenbankfeld Betreff
'''<remarks> (string)
''' <para>Für dieses Feld ist Unicode aktiviert!</para></remarks></summary>
Private _Betreff as string
''' <summary>Datenbankfeld Bemerkungen
'''<remarks> (string)
''' <para>Für dieses Feld ist Unicode aktiviert!</para></remarks></summary>
Private _Bemerkungen as string
''' <summary>Datenbankfeld WordPfad_TelefaxNummer
'''<remarks> (string)
''' <para>Für dieses Feld ist Unicode aktiviert!</para></remarks></summary>
Private _WordPfad_TelefaxNummer as string
''' <summary>Datenbankfeld Cc
'''<remarks> (string)
''' </remarks></summary>
Private _Cc as string
''' <summary>Datenbankfeld Anwender
'''<remarks> (string)
''' </remarks></summary>
Private _Anwender as string
''' <summary>Datenbankfeld KZ
'''<remarks> (string)
''' </remarks></summary>
Private _KZ as string
''' <summary>Datenbankfeld WAV
'''<remarks> (string)
''' </remarks></summary>
Private _WAV as string
''' <summary>Datenbankfeld ASP
'''<remarks> (string)
''' </remarks></summary>
Private _ASP as string
''' <summary>Datenbankfeld Projektnummer
'''<remarks> (string)
''' </remarks></summary>
Private _Projektnummer as string
''' <summary>Datenbankfeld TStamp
'''<remarks> (DateTime)
''' </remarks></summary>
Private _TStamp as DateTime
''' <summary>Leerer Konstruktor</summary>
    Public Sub New()
'''<summary>Neues Objekt mit Werten aus temp_korr</summary>
    End Sub
    ''' <summary>
    ''' Fills all seventeen fields directly, so no change notifications are raised; parameters are
    ''' positional and follow the column order of the table.
    ''' </summary>
    Public Sub New(ByVal nummer As long, ByVal was As string, ByVal user As string, ByVal uhrzeit As DateTime, ByVal dsnummer As long, ByVal emisnummer As long, ByVal sicherheitsstufe As long, ByVal betreff As string, ByVal bemerkungen As string, ByVal wordpfad_telefaxnummer As string, ByVal cc As string, ByVal anwender As string, ByVal kz As string, ByVal wav As string, ByVal asp As string, ByVal projektnummer As string, ByVal tstamp As DateTime)
       _Nummer = nummer
       _Was = was
       _User = user
       _Uhrzeit = uhrzeit
       _DSNummer = dsnummer
       ' The parameter emisnummer feeds ALTATECNummer; the field reader below likewise accepts
       ' EMISNUMMER as a name for this column.
       _ALTATECNummer = emisnummer
       _SicherheitsStufe = sicherheitsstufe
       _Betreff = betreff
       _Bemerkungen = bemerkungen
       _WordPfad_TelefaxNummer = wordpfad_telefaxnummer
       _Cc = cc
       _Anwender = anwender
       _KZ = kz
       _WAV = wav
       _ASP = asp
       _Projektnummer = projektnummer
       _TStamp = tstamp
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Key used by existsRecord, UPDATE and DELETE; -1 means no key yet, which Update replaces with
    ''' a counter value when inserting.
    ''' </summary>
    Public Property Nummer() As long
        get
            return _Nummer
        End Get
        Set(ByVal Value As long)
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Was() As string
        get
            return _Was
        End Get
        Set(ByVal Value As string)
            _Was = Value
            NotifyPropertyChanged("Was")
        End Set
    End Property
    Public Property User() As string
        get
            return _User
        End Get
        Set(ByVal Value As string)
            _User = Value
            NotifyPropertyChanged("User")
        End Set
    End Property
    ''' <summary>
    ''' Read with GetDateTime and written through SqlDatum in Update; if never set, the default
    ''' DateTime value is what Update writes.
    ''' </summary>
    Public Property Uhrzeit() As DateTime
        get
            return _Uhrzeit
        End Get
        Set(ByVal Value As DateTime)
            _Uhrzeit = Value
            NotifyPropertyChanged("Uhrzeit")
        End Set
    End Property
    Public Property DSNummer() As long
        get
            return _DSNummer
        End Get
        Set(ByVal Value As long)
            _DSNummer = Value
            NotifyPropertyChanged("DSNummer")
        End Set
    End Property
    ''' <summary>
    ''' Numeric, so Update writes it unquoted into both INSERT and UPDATE.
    ''' </summary>
    Public Property ALTATECNummer() As long
        get
            return _ALTATECNummer
        End Get
        Set(ByVal Value As long)
            _ALTATECNummer = Value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Public Property SicherheitsStufe() As long
        get
            return _SicherheitsStufe
        End Get
        Set(ByVal Value As long)
            _SicherheitsStufe = Value
            NotifyPropertyChanged("SicherheitsStufe")
        End Set
    End Property
    Public Property Betreff() As string
        get
            return _Betreff
        End Get
        Set(ByVal Value As string)
            _Betreff = Value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property
    Public Property Bemerkungen() As string
        get
            return _Bemerkungen
        End Get
        Set(ByVal Value As string)
            _Bemerkungen = Value
            NotifyPropertyChanged("Bemerkungen")
        End Set
    End Property
    Public Property WordPfad_TelefaxNummer() As string
        get
            return _WordPfad_TelefaxNummer
        End Get
        Set(ByVal Value As string)
            _WordPfad_TelefaxNummer = Value
            NotifyPropertyChanged("WordPfad_TelefaxNummer")
        End Set
    End Property
    Public Property Cc() As string
        get
            return _Cc
        End Get
        Set(ByVal Value As string)
            _Cc = Value
            NotifyPropertyChanged("Cc")
        End Set
    End Property
    Public Property Anwender() As string
        get
            return _Anwender
        End Get
        Set(ByVal Value As string)
            _Anwender = Value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property
    Public Property KZ() As string
        get
            return _KZ
        End Get
        Set(ByVal Value As string)
            _KZ = Value
            NotifyPropertyChanged("KZ")
        End Set
    End Property
    Public Property WAV() As string
        get
            return _WAV
        End Get
        Set(ByVal Value As string)
            _WAV = Value
            NotifyPropertyChanged("WAV")
        End Set
    End Property
    Public Property ASP() As string
        get
            return _ASP
        End Get
        Set(ByVal Value As string)
            _ASP = Value
            NotifyPropertyChanged("ASP")
        End Set
    End Property
    Public Property Projektnummer() As string
        get
            return _Projektnummer
        End Get
        Set(ByVal Value As string)
            _Projektnummer = Value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property
    ''' <summary>
    ''' Loaded from the table but left out of both statements in Update, so changing it here is not
    ''' saved.
    ''' </summary>
    Public Property TStamp() As DateTime
        get
            return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region "Methoden"
#Region "Lesen"
    ''' <summary>Erstellt eine Liste mit Werten der Tabelle temp_korr</summary>
    Public Function Gettemp_korr(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of temp_korr)
        ' A new collection is created per call and rows are appended in the order the reader
        ' returns them.
        Dim mListe As New ObjectModel.ObservableCollection(Of temp_korr)()
        altatecClient.Init(Nothing)
        Dim mCMD As String = String.Empty
        ' Upper-cases and strips the "TEMP_KORR." prefix before splitting, e.g. "temp_korr.Was,
        ' User,Betreff" becomes {"WAS", " USER", "BETREFF"}; the SELECT below still uses sFelder
        ' unchanged.
        Dim mFelderListe() As String = Split(sFelder.ToUpper.Replace("TEMP_KORR.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                mCMD = "SELECT * FROM temp_korr;"
            Else
                mCMD = String.Format("SELECT * FROM temp_korr WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                mCMD = String.Format("SELECT {0} FROM temp_korr;", sFelder)
            Else
                mCMD = String.Format("SELECT {0} FROM temp_korr WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This command overwrites the one from the branches above and is the one executed; it
        ' yields the same text for every input, e.g. sFelder "*" with condition "Nummer = 5" gives
        ' "SELECT * FROM temp_korr WHERE Nummer = 5; ".
        If WhereBediengung = String.Empty Then
            mCMD = String.Format("SELECT {0} FROM temp_korr;", sFelder)
        Else
            mCMD = String.Format("SELECT {0} FROM temp_korr WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using mdbContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(mCMD, Datenbank)
            If mdbContainer.Reader.HasRows Then
                ' The loop ends when Read returns False; each row gets its own fresh object, so
                ' values from one row never carry into the next.
                Do Until mdbContainer.Reader.Read() = False
                    Dim mTemp_korr As New temp_korr
                    If sFelder = "*" Then
                        ' With "*" the NULL checks use positions 0 to 16 while values are read by
                        ' name, so the table must list its columns exactly in the order Nummer,
                        ' Was, User, Uhrzeit, DSNummer, ALTATECNummer, SicherheitsStufe, Betreff,
                        ' Bemerkungen, WordPfad_TelefaxNummer, Cc, Anwender, KZ, WAV, ASP,
                        ' Projektnummer, TStamp; a column inserted in between would shift every
                        ' later check.
                        If Not mdbContainer.Reader.IsDBNull(0) Then mTemp_korr.Nummer = CType(mdbContainer.Reader("Nummer"), long)
                        If Not mdbContainer.Reader.IsDBNull(1) Then mTemp_korr.Was = mdbContainer.Reader("Was").ToString
                        If Not mdbContainer.Reader.IsDBNull(2) Then mTemp_korr.User = mdbContainer.Reader("User").ToString
                        If Not mdbContainer.Reader.IsDBNull(3) Then mTemp_korr.Uhrzeit = mdbContainer.Reader.GetDateTime("Uhrzeit")
                        If Not mdbContainer.Reader.IsDBNull(4) Then mTemp_korr.DSNummer = CType(mdbContainer.Reader("DSNummer"), long)
                        If Not mdbContainer.Reader.IsDBNull(5) Then mTemp_korr.ALTATECNummer = CType(mdbContainer.Reader("ALTATECNummer"), long)
                        If Not mdbContainer.Reader.IsDBNull(6) Then mTemp_korr.SicherheitsStufe = CType(mdbContainer.Reader("SicherheitsStufe"), long)
                        If Not mdbContainer.Reader.IsDBNull(7) Then mTemp_korr.Betreff = mdbContainer.Reader("Betreff").ToString
                        If Not mdbContainer.Reader.IsDBNull(8) Then mTemp_korr.Bemerkungen = mdbContainer.Reader("Bemerkungen").ToString
                        If Not mdbContainer.Reader.IsDBNull(9) Then mTemp_korr.WordPfad_TelefaxNummer = mdbContainer.Reader("WordPfad_TelefaxNummer").ToString
                        If Not mdbContainer.Reader.IsDBNull(10) Then mTemp_korr.Cc = mdbContainer.Reader("Cc").ToString
                        If Not mdbContainer.Reader.IsDBNull(11) Then mTemp_korr.Anwender = mdbContainer.Reader("Anwender").ToString
                        If Not mdbContainer.Reader.IsDBNull(12) Then mTemp_korr.KZ = mdbContainer.Reader("KZ").ToString
                        If Not mdbContainer.Reader.IsDBNull(13) Then mTemp_korr.WAV = mdbContainer.Reader("WAV").ToString
                        If Not mdbContainer.Reader.IsDBNull(14) Then mTemp_korr.ASP = mdbContainer.Reader("ASP").ToString
                        If Not mdbContainer.Reader.IsDBNull(15) Then mTemp_korr.Projektnummer = mdbContainer.Reader("Projektnummer").ToString
                        ' Position 16 must be TStamp; a NULL there leaves the property at its
                        ' default DateTime.
                        If Not mdbContainer.Reader.IsDBNull(16) Then mTemp_korr.TStamp = mdbContainer.Reader.GetDateTime("TStamp")
                    Else
                        For Each sfeld As String In mFelderListe
                            ' Each requested name is trimmed and compared in upper case; unknown
                            ' names are skipped and a repeated name copies the same column again.
                            ' The column must be present in the result under the name passed to
                            ' GetOrdinal.
                            Select Case sfeld.Trim
                                Case "NUMMER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Nummer")) Then mTemp_korr.Nummer = CType(mdbContainer.Reader("Nummer"), long)
                                Case "WAS" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Was")) Then mTemp_korr.Was = mdbContainer.Reader("Was").ToString
                                Case "USER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("User")) Then mTemp_korr.User = mdbContainer.Reader("User").ToString
                                Case "UHRZEIT" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Uhrzeit")) Then mTemp_korr.Uhrzeit = mdbContainer.Reader.GetDateTime("Uhrzeit")
                                Case "DSNUMMER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("DSNummer")) Then mTemp_korr.DSNummer = CType(mdbContainer.Reader("DSNummer"), long)
                                ' Both EMISNUMMER and ALTATECNUMMER fill ALTATECNummer; GetOrdinal
                                ' still looks up ALTATECNummer, so the result must contain a
                                ' column of that name.
                                Case "EMISNUMMER", "ALTATECNUMMER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("ALTATECNummer")) Then mTemp_korr.ALTATECNummer = CType(mdbContainer.Reader("ALTATECNummer"), long)
                                Case "SICHERHEITSSTUFE" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("SicherheitsStufe")) Then mTemp_korr.SicherheitsStufe = CType(mdbContainer.Reader("SicherheitsStufe"), long)
                                Case "BETREFF" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Betreff")) Then mTemp_korr.Betreff = mdbContainer.Reader("Betreff").ToString
                                Case "BEMERKUNGEN" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Bemerkungen")) Then mTemp_korr.Bemerkungen = mdbContainer.Reader("Bemerkungen").ToString
                                Case "WORDPFAD_TELEFAXNUMMER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("WordPfad_TelefaxNummer")) Then mTemp_korr.WordPfad_TelefaxNummer = mdbContainer.Reader("WordPfad_TelefaxNummer").ToString
                                Case "CC" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Cc")) Then mTemp_korr.Cc = mdbContainer.Reader("Cc").ToString
                                Case "ANWENDER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Anwender")) Then mTemp_korr.Anwender = mdbContainer.Reader("Anwender").ToString
                                Case "KZ" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("KZ")) Then mTemp_korr.KZ = mdbContainer.Reader("KZ").ToString
                                Case "WAV" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("WAV")) Then mTemp_korr.WAV = mdbContainer.Reader("WAV").ToString
                                Case "ASP" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("ASP")) Then mTemp_korr.ASP = mdbContainer.Reader("ASP").ToString
                                Case "PROJEKTNUMMER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Projektnummer")) Then mTemp_korr.Projektnummer = mdbContainer.Reader("Projektnummer").ToString
                                Case "TSTAMP" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("TStamp")) Then mTemp_korr.TStamp = mdbContainer.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded object records the Datenbank it was read from in the base-class
                    ' Database property.
                    mTemp_korr.Database = Datenbank
                    mListe.Add(mTemp_korr)
                Loop
            End If
        End Using
        ' When the query returns no rows the collection comes back empty rather than Nothing.
        Return mListe
    End Function
#End Region
#Region "Speichern"
    ''' <summary>Wenn AnlegenWennNeu true ist wird wenn kein Datensatz gefunden wurde, ein Neuer angelegt</summary>
    Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim mUpdateCMD As String = String.Empty
        ' Looks for a row whose Nummer equals the current key; for an object that has not been
        ' given a key yet this is -1.
        Dim Exists As Boolean = altatec.Database.MySql.existsRecord("temp_korr", "Nummer", Nummer, Datenbank)
            ' And evaluates both sides; the INSERT is chosen only when the key is missing and
            ' AnlegenWennNeu is True. With AnlegenWennNeu False and no matching row, the UPDATE
            ' runs and matches nothing.
            If Not Exists And AnlegenWennNeu Then
                ' Assigning through the property raises a change notification for the new key; if
                ' Datenbank is Nothing, a new Database object is asked for the counter value. A
                ' Nummer other than -1 is inserted as it is.
                If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("temp_korr")
                ' Writes sixteen columns, TStamp excluded. Text values pass through
                ' MySqlHelper.EscapeString with Nothing turned into an empty string and are
                ' single-quoted, numbers are concatenated unquoted, and Uhrzeit is formatted by
                ' SqlDatum and quoted. Example: Betreff Nothing is written as ''.
                mUpdateCMD = "INSERT INTO temp_korr(Nummer, Was, User, Uhrzeit, DSNummer, ALTATECNummer, SicherheitsStufe, Betreff, Bemerkungen, WordPfad_TelefaxNummer, Cc, Anwender, KZ, WAV, ASP, Projektnummer) VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(Was, "")) & "', '" & MySqlHelper.EscapeString(If(User, "")) & "', '" & SqlDatum(Uhrzeit) & "', " & DSNummer & ", " & ALTATECNummer & ", " & SicherheitsStufe & ", '" & MySqlHelper.EscapeString(If(Betreff, "")) & "', '" & MySqlHelper.EscapeString(If(Bemerkungen, "")) & "', '" & MySqlHelper.EscapeString(If(WordPfad_TelefaxNummer, "")) & "', '" & MySqlHelper.EscapeString(If(Cc, "")) & "', '" & MySqlHelper.EscapeString(If(Anwender, "")) & "', '" & MySqlHelper.EscapeString(If(KZ, "")) & "', '" & MySqlHelper.EscapeString(If(WAV, "")) & "', '" & MySqlHelper.EscapeString(If(ASP, "")) & "', '" & MySqlHelper.EscapeString(If(Projektnummer, "")) & "');"
            Else
                ' Sets the same sixteen columns as the INSERT, Nummer to its own value, for the
                ' row with the current key; TStamp is left untouched.
                mUpdateCMD = "UPDATE temp_korr SET Nummer = " & Nummer & ", Was = '" & MySqlHelper.EscapeString(If(Was, "")) & "', User = '" & MySqlHelper.EscapeString(If(User, "")) & "', Uhrzeit = '" & SqlDatum(Uhrzeit) & "', DSNummer = " & DSNummer & ", ALTATECNummer = " & ALTATECNummer & ", SicherheitsStufe = " & SicherheitsStufe & ", Betreff = '" & MySqlHelper.EscapeString(If(Betreff, "")) & "', Bemerkungen = '" & MySqlHelper.EscapeString(If(Bemerkungen, "")) & "', WordPfad_TelefaxNummer = '" & MySqlHelper.EscapeString(If(WordPfad_TelefaxNummer, "")) & "', Cc = '" & MySqlHelper.EscapeString(If(Cc, "")) & "', Anwender = '" & MySqlHelper.EscapeString(If(Anwender, "")) & "', KZ = '" & MySqlHelper.EscapeString(If(KZ, "")) & "', WAV = '" & MySqlHelper.EscapeString(If(WAV, "")) & "', ASP = '" & MySqlHelper.EscapeString(If(ASP, "")) & "', Projektnummer = '" & MySqlHelper.EscapeString(If(Projektnummer, "")) & "' WHERE Nummer = " & Nummer & ";"
            End If
        ' The numeric result of ExecuteNonQuery becomes the return value: zero gives False, any
        ' other number True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(mUpdateCMD, Datenbank))
    End Function
#End Region
#Region "Löschen"
    ''' <summary>Löscht den aktuellen Datensatz</summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row matching the current Nummer; an object still at -1 targets the key -1,
        ' and the result converts to Boolean as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM temp_korr WHERE Nummer = " & Nummer, Datenbank))
    End Function
#End Region
#End Region
End Class
