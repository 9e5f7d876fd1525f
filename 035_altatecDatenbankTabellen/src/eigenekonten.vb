REM altatec - eigeneKonten

Imports MySql.Data.MySqlClient

''' <summary>
''' Row object for the eigenekonten table that raises change notifications through the inherited
''' NotifyPropertyChanged and carries its own load, save and delete SQL; each row is keyed by
''' Nummer, and -1 means the row has not been given a number yet.
''' </summary>
Public Class eigenekonten : Inherits altatec.MVVM.EntitieBase

#Region "Private Variablen"
    ''' <summary>
    ''' Starts at -1 so that Update can tell an object that was never loaded or numbered and fetch a
    ''' new number for it before inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Bank As String
    Private _BLZ As String
    Private _Kontonummer As String
    Private _Bemerkung As String
    Private _Mandant As Int32
    Private _Inhaber As String
    Private _FB As String
    Private _Strasse As String
    Private _Ort As String
    Private _TStamp As Date
    Private _dblKontostand As Double
    Private _dblKreditlinie As Double
    Private _LiquiJN As Int32
    Private _LetzteAktualisierung As String
#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Leaves every field at its default, including Nummer = -1, which Update later treats as a row
    ''' that still needs a number.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so building an object this way raises no property-change
    ''' notifications, unlike setting the properties one by one.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal bank As String, ByVal blz As String, ByVal kontonummer As String, ByVal bemerkung As String, ByVal mandant As Int32, ByVal inhaber As String, ByVal fb As String, ByVal strasse As String, ByVal ort As String, ByVal tstamp As Date, ByVal dblkontostand As Double, ByVal dblkreditlinie As Double, ByVal liquijn As Int32, ByVal letzteaktualisierung As String)
        Me._Nummer = nummer
        Me._Bank = bank
        Me._BLZ = blz
        Me._Kontonummer = kontonummer
        Me._Bemerkung = bemerkung
        Me._Mandant = mandant
        Me._Inhaber = inhaber
        Me._FB = fb
        Me._Strasse = strasse
        Me._Ort = ort
        Me._TStamp = tstamp
        Me._dblKontostand = dblkontostand
        Me._dblKreditlinie = dblkreditlinie
        Me._LiquiJN = liquijn
        Me._LetzteAktualisierung = letzteaktualisierung
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property's own
    ''' name, even when the new value equals the old one; the name string must match the property
    ''' for bindings to refresh.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Nummer = _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Bank() As String
        Get
            Bank = _Bank
        End Get
        Set(ByVal value As String)
            _Bank = value
            NotifyPropertyChanged("Bank")
        End Set
    End Property

    Public Property BLZ() As String
        Get
            BLZ = _BLZ
        End Get
        Set(ByVal value As String)
            _BLZ = value
            NotifyPropertyChanged("BLZ")
        End Set
    End Property

    Public Property Kontonummer() As String
        Get
            Kontonummer = _Kontonummer
        End Get
        Set(ByVal value As String)
            _Kontonummer = value
            NotifyPropertyChanged("Kontonummer")
        End Set
    End Property

    Public Property Bemerkung() As String
        Get
            Bemerkung = _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Public Property Mandant() As Int32
        Get
            Mandant = _Mandant
        End Get
        Set(ByVal value As Int32)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    Public Property Inhaber() As String
        Get
            Inhaber = _Inhaber
        End Get
        Set(ByVal value As String)
            _Inhaber = value
            NotifyPropertyChanged("Inhaber")
        End Set
    End Property

    Public Property FB() As String
        Get
            FB = _FB
        End Get
        Set(ByVal value As String)
            _FB = value
            NotifyPropertyChanged("FB")
        End Set
    End Property

    Public Property Strasse() As String
        Get
            Strasse = _Strasse
        End Get
        Set(ByVal value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property

    Public Property Ort() As String
        Get
            Ort = _Ort
        End Get
        Set(ByVal value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property

    Public Property TStamp() As Date
        Get
            TStamp = _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property dblKontostand() As Double
        Get
            dblKontostand = _dblKontostand
        End Get
        Set(ByVal value As Double)
            _dblKontostand = value
            NotifyPropertyChanged("dblKontostand")
        End Set
    End Property

    Public Property dblKreditlinie() As Double
        Get
            dblKreditlinie = _dblKreditlinie
        End Get
        Set(ByVal value As Double)
            _dblKreditlinie = value
            NotifyPropertyChanged("dblKreditlinie")
        End Set
    End Property

    Public Property LiquiJN() As Int32
        Get
            LiquiJN = _LiquiJN
        End Get
        Set(ByVal value As Int32)
            _LiquiJN = value
            NotifyPropertyChanged("LiquiJN")
        End Set
    End Property

    Public Property LetzteAktualisierung() As String
        Get
            LetzteAktualisierung = _LetzteAktualisierung
        End Get
        Set(ByVal value As String)
            _LetzteAktualisierung = value
            NotifyPropertyChanged("LetzteAktualisierung")
        End Set
    End Property

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Runs one SELECT on eigenekonten and turns each result row into a new eigenekonten object,
    ''' returning them all in an ObservableCollection; the current instance's own fields are neither
    ''' read nor changed. sFelder is either "*" or a comma-separated column list, and
    ''' WhereBediengung is put into the statement as written.
    ''' </summary>
    Public Function Geteigenekonten(ByVal sFelder As String, _
                           ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) _
                                As ObjectModel.ObservableCollection(Of eigenekonten)
        Dim rS As New ObjectModel.ObservableCollection(Of eigenekonten)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Normalises the column list so it can be matched against the upper-case Case labels
        ' further down, e.g. "eigenekonten.Nummer, Bank" becomes "EIGENEKONTEN.NUMMER, BANK", then
        ' "NUMMER, BANK", then {"NUMMER", " BANK"}; the leading space is removed by the Trim in
        ' the Select Case.
        Dim SpaltenDefinition As String() = Split(sFelder.ToUpper.Replace("EIGENEKONTEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM eigenekonten;"
            Else : sSQL = String.Format("SELECT * FROM eigenekonten WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM eigenekonten;", sFelder)
            Else : sSQL = String.Format("SELECT {0} FROM eigenekonten WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement that is executed: sFelder "Nummer, Bank" with WhereBediengung
        ' "Mandant = 1" gives "SELECT Nummer, Bank FROM eigenekonten WHERE Mandant = 1; ", and an
        ' empty condition drops the WHERE part.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM eigenekonten;", sFelder)
        Else : sSQL = String.Format("SELECT {0} FROM eigenekonten WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container once reading ends, including when a conversion
        ' inside the loop throws.
        Using rst As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' When the query returns no rows the loop is skipped and the caller gets an empty
            ' collection, not Nothing.
            If rst.Reader.HasRows Then
                Do While rst.Reader.Read
                    Dim tmp As New eigenekonten

                    ' For "*" the NULL checks use fixed positions 0 to 14 while the values are
                    ' read by name, so this branch needs the table's column order to be exactly
                    ' Nummer, Bank, BLZ, … LetzteAktualisierung.
                    If sFelder = "*" Then
                        ' Item returns Object; Visual Basic converts it to the property's type at
                        ' run time when assigning, and the assignment throws if the stored value
                        ' does not fit.
                        If Not rst.Reader.IsDBNull(0) Then tmp.Nummer = rst.Reader.Item("Nummer")
                        If Not rst.Reader.IsDBNull(1) Then tmp.Bank = rst.Reader.Item("Bank").ToString
                        If Not rst.Reader.IsDBNull(2) Then tmp.BLZ = rst.Reader.Item("BLZ").ToString
                        If Not rst.Reader.IsDBNull(3) Then tmp.Kontonummer = rst.Reader.Item("Kontonummer").ToString
                        If Not rst.Reader.IsDBNull(4) Then tmp.Bemerkung = rst.Reader.Item("Bemerkung").ToString
                        If Not rst.Reader.IsDBNull(5) Then tmp.Mandant = rst.Reader.Item("Mandant")
                        If Not rst.Reader.IsDBNull(6) Then tmp.Inhaber = rst.Reader.Item("Inhaber").ToString
                        If Not rst.Reader.IsDBNull(7) Then tmp.FB = rst.Reader.Item("FB").ToString
                        If Not rst.Reader.IsDBNull(8) Then tmp.Strasse = rst.Reader.Item("Strasse").ToString
                        If Not rst.Reader.IsDBNull(9) Then tmp.Ort = rst.Reader.Item("Ort").ToString
                        If Not rst.Reader.IsDBNull(10) Then tmp.TStamp = rst.Reader.GetDateTime("TStamp")
                        If Not rst.Reader.IsDBNull(11) Then tmp.dblKontostand = rst.Reader.Item("dblKontostand")
                        If Not rst.Reader.IsDBNull(12) Then tmp.dblKreditlinie = rst.Reader.Item("dblKreditlinie")
                        If Not rst.Reader.IsDBNull(13) Then tmp.LiquiJN = rst.Reader.Item("LiquiJN")
                        If Not rst.Reader.IsDBNull(14) Then tmp.LetzteAktualisierung = rst.Reader.Item("LetzteAktualisierung").ToString

                    Else
                        ' Only columns that were named in sFelder are copied; the other properties
                        ' keep their defaults, so Nummer stays -1 if it was not selected, and a
                        ' name with no matching Case is ignored.
                        For Each sFeld As String In SpaltenDefinition
                            Select Case sFeld.Trim
                                Case "NUMMER" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = rst.Reader.Item("Nummer")
                                Case "BANK" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Bank")) Then tmp.Bank = rst.Reader.Item("Bank").ToString
                                Case "BLZ" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("BLZ")) Then tmp.BLZ = rst.Reader.Item("BLZ").ToString
                                Case "KONTONUMMER" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Kontonummer")) Then tmp.Kontonummer = rst.Reader.Item("Kontonummer").ToString
                                Case "BEMERKUNG" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Bemerkung")) Then tmp.Bemerkung = rst.Reader.Item("Bemerkung").ToString
                                Case "MANDANT" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Mandant")) Then tmp.Mandant = rst.Reader.Item("Mandant")
                                Case "INHABER" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Inhaber")) Then tmp.Inhaber = rst.Reader.Item("Inhaber").ToString
                                Case "FB" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("FB")) Then tmp.FB = rst.Reader.Item("FB").ToString
                                Case "STRASSE" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Strasse")) Then tmp.Strasse = rst.Reader.Item("Strasse").ToString
                                Case "ORT" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("Ort")) Then tmp.Ort = rst.Reader.Item("Ort").ToString
                                Case "TSTAMP" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = rst.Reader.GetDateTime("TStamp")
                                Case "DBLKONTOSTAND" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("dblKontostand")) Then tmp.dblKontostand = rst.Reader.Item("dblKontostand")
                                Case "DBLKREDITLINIE" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("dblKreditlinie")) Then tmp.dblKreditlinie = rst.Reader.Item("dblKreditlinie")
                                Case "LIQUIJN" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("LiquiJN")) Then tmp.LiquiJN = rst.Reader.Item("LiquiJN")
                                Case "LETZTEAKTUALISIERUNG" : If Not rst.Reader.IsDBNull(rst.Reader.GetOrdinal("LetzteAktualisierung")) Then tmp.LetzteAktualisierung = rst.Reader.Item("LetzteAktualisierung").ToString

                            End Select

                        Next
                    End If

                    ' Each loaded object keeps a reference, through the inherited Database member,
                    ' to the database it was read from.
                    tmp.Database = Datenbank
                    rS.Add(tmp)

                Loop
            End If
        End Using

        Return rS
    End Function

    ''' <summary>
    ''' Inserts or updates the row for the current Nummer and returns whatever ExecuteNonQuery
    ''' reports.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check runs first, so it uses the Nummer the object has before any new
        ' number is assigned.
        Dim RecordExists As Boolean = altatec.Database.MySql.existsRecord("eigenekonten", "Nummer", Nummer, Datenbank)
        Dim strSQL As String = String.Empty

        ' INSERT is chosen only when no row with this Nummer exists and the caller allows
        ' creation. In every other case an UPDATE is built, and if the row is missing and
        ' AnlegenWennNeu is False, that UPDATE matches no rows.
        If Not RecordExists And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' If Datenbank is Nothing, a new Database is used only to fetch the number; the
                ' query itself is still run with the original Datenbank argument.
                Dim nDatenbank As Database.Database = If(Datenbank, New Database.Database)
                ' The number comes from ZählerID for "eigenekonten" and is set through the
                ' property, so listeners see Nummer change before the INSERT runs.
                Nummer = nDatenbank.ZählerID("eigenekonten")
            End If

            ' TStamp is not in the column list, so a new row takes that column's table default.
            ' Strings are escaped and quoted, integers are joined in as they are, and doubles go
            ' through SqlZahl.
            strSQL = "INSERT INTO eigenekonten(Nummer, Bank, BLZ, Kontonummer, Bemerkung, Mandant, Inhaber, FB, Strasse, Ort, dblKontostand, dblKreditlinie, LiquiJN, LetzteAktualisierung) VALUES (" & Nummer & ", '" & Esc(Bank) & "', '" & Esc(BLZ) & "', '" & Esc(Kontonummer) & "', '" & Esc(Bemerkung) & "', " & Mandant & ", '" & Esc(Inhaber) & "', '" & Esc(FB) & "', '" & Esc(Strasse) & "', '" & Esc(Ort) & "', " & SqlZahl(dblKontostand) & ", " & SqlZahl(dblKreditlinie) & ", " & LiquiJN & ", '" & Esc(LetzteAktualisierung) & "');"
        Else
            ' TStamp is not written here either, so an update leaves the stored value unchanged.
            ' Nummer is both the key in the WHERE clause and one of the columns it sets.
            strSQL = "UPDATE eigenekonten SET Nummer = " & Nummer & ", Bank = '" & Esc(Bank) & "', BLZ = '" & Esc(BLZ) & "', Kontonummer = '" & Esc(Kontonummer) & "', Bemerkung = '" & Esc(Bemerkung) & "', Mandant = " & Mandant & ", Inhaber = '" & Esc(Inhaber) & "', FB = '" & Esc(FB) & "', Strasse = '" & Esc(Strasse) & "', Ort = '" & Esc(Ort) & "', dblKontostand = " & SqlZahl(dblKontostand) & ", dblKreditlinie = " & SqlZahl(dblKreditlinie) & ", LiquiJN = " & LiquiJN & ", LetzteAktualisierung = '" & Esc(LetzteAktualisierung) & "' WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank)
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Removes the row whose key equals the current Nummer; an object that was never numbered
        ' still has -1 and only matches a row stored with that key.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM eigenekonten WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Nothing is turned into an empty string before escaping, so unset text properties are saved
    ''' as '' rather than NULL, and quotes and backslashes inside values cannot end the SQL literal
    ''' early.
    ''' </summary>
    Private Shared Function Esc(ByVal value As String) As String
        Return MySqlHelper.EscapeString(If(value, String.Empty))
    End Function

    ''' <summary>
    ''' Uses the invariant culture so the decimal separator is always a point, e.g. 1500.75 becomes
    ''' "1500.75"; under German regional settings plain ToString would give "1500,75", and the comma
    ''' would split the value into two SQL list items.
    ''' </summary>
    Private Shared Function SqlZahl(ByVal value As Double) As String
        Return value.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

End Class
