Imports MySql.Data.MySqlClient

Public Class nebenadressen2
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Minus one marks a record that has no number yet. Update replaces it with a counter value
    ''' before inserting, so a new entity must keep this default until it is saved.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _ALTATECNummer As Int64
    Private _ALTATECNummerNAdr As Int64
    Private _Warengruppe1 As String
    Private _Warengruppe2 As String
    Private _Warengruppe3 As String
    Private _Warengruppe4 As String
    Private _Warengruppe5 As String
    Private _Vertragsnummer As String
    Private _Anfangsdatum As Date
    Private _Enddatum As Date
    Private _Tage As Int64
    Private _AbgelaufenJN As Integer
    Private _TStamp As Date


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills every field directly instead of going through the properties, so building an entity
    ''' this way raises no change notifications. The emisnummer and emisnummernadr arguments land in
    ''' the ALTATECNummer and ALTATECNummerNAdr fields.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal emisnummer As Int64, ByVal emisnummernadr As Int64, ByVal warengruppe1 As String, ByVal warengruppe2 As String, ByVal warengruppe3 As String, ByVal warengruppe4 As String, ByVal warengruppe5 As String, ByVal vertragsnummer As String, ByVal anfangsdatum As Date, ByVal enddatum As Date, ByVal tage As Int64, ByVal abgelaufenjn As Integer, ByVal tstamp As Date)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _ALTATECNummerNAdr = emisnummernadr
        _Warengruppe1 = warengruppe1
        _Warengruppe2 = warengruppe2
        _Warengruppe3 = warengruppe3
        _Warengruppe4 = warengruppe4
        _Warengruppe5 = warengruppe5
        _Vertragsnummer = vertragsnummer
        _Anfangsdatum = anfangsdatum
        _Enddatum = enddatum
        _Tage = tage
        _AbgelaufenJN = abgelaufenjn
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Every setter in this class follows one pattern. It stores the value and then calls
    ''' NotifyPropertyChanged with the property name, even when the new value equals the old one.
    ''' </summary>
    Public Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property ALTATECNummer As Int64
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Int64)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property ALTATECNummerNAdr As Int64
        Get
            Return _ALTATECNummerNAdr
        End Get
        Set(value As Int64)
            _ALTATECNummerNAdr = value
            NotifyPropertyChanged("ALTATECNummerNAdr")
        End Set
    End Property

    Public Property Warengruppe1 As String
        Get
            Return _Warengruppe1
        End Get
        Set(value As String)
            _Warengruppe1 = value
            NotifyPropertyChanged("Warengruppe1")
        End Set
    End Property

    Public Property Warengruppe2 As String
        Get
            Return _Warengruppe2
        End Get
        Set(value As String)
            _Warengruppe2 = value
            NotifyPropertyChanged("Warengruppe2")
        End Set
    End Property

    Public Property Warengruppe3 As String
        Get
            Return _Warengruppe3
        End Get
        Set(value As String)
            _Warengruppe3 = value
            NotifyPropertyChanged("Warengruppe3")
        End Set
    End Property

    Public Property Warengruppe4 As String
        Get
            Return _Warengruppe4
        End Get
        Set(value As String)
            _Warengruppe4 = value
            NotifyPropertyChanged("Warengruppe4")
        End Set
    End Property

    Public Property Warengruppe5 As String
        Get
            Return _Warengruppe5
        End Get
        Set(value As String)
            _Warengruppe5 = value
            NotifyPropertyChanged("Warengruppe5")
        End Set
    End Property

    Public Property Vertragsnummer As String
        Get
            Return _Vertragsnummer
        End Get
        Set(value As String)
            _Vertragsnummer = value
            NotifyPropertyChanged("Vertragsnummer")
        End Set
    End Property

    Public Property Anfangsdatum As Date
        Get
            Return _Anfangsdatum
        End Get
        Set(value As Date)
            _Anfangsdatum = value
            NotifyPropertyChanged("Anfangsdatum")
        End Set
    End Property

    Public Property Enddatum As Date
        Get
            Return _Enddatum
        End Get
        Set(value As Date)
            _Enddatum = value
            NotifyPropertyChanged("Enddatum")
        End Set
    End Property

    Public Property Tage As Int64
        Get
            Return _Tage
        End Get
        Set(value As Int64)
            _Tage = value
            NotifyPropertyChanged("Tage")
        End Set
    End Property

    Public Property AbgelaufenJN As Integer
        Get
            Return _AbgelaufenJN
        End Get
        Set(value As Integer)
            _AbgelaufenJN = value
            NotifyPropertyChanged("AbgelaufenJN")
        End Set
    End Property

    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Reads rows from nebenadressen2 into a new collection with one entity per row. sFelder is
    ''' either "*" or a comma-separated column list, and WhereBediengung is either empty or a
    ''' condition. Both are placed into the SQL text as given. An empty result yields an empty
    ''' collection, not Nothing.
    ''' </summary>
    Public Function Getnebenadressen2(sFelder As String, WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of nebenadressen2)
        Dim back As New ObjectModel.ObservableCollection(Of nebenadressen2)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Upper-casing comes before the prefix removal, so the uppercase search text matches any
        ' spelling of the table prefix. For example, "nebenadressen2.Nummer, Tage" becomes
        ' {"NUMMER", " TAGE"}. The leading space is removed later by Trim in the Select Case.
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("NEBENADRESSEN2.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM nebenadressen2;"
            Else
                sql = String.Format("SELECT * FROM nebenadressen2 WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM nebenadressen2;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM nebenadressen2 WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This is the statement that is executed. For sFelder "*" with an empty condition it reads
        ' "SELECT * FROM nebenadressen2;", and with a condition such as "Tage > 5" it reads
        ' "SELECT * FROM nebenadressen2 WHERE Tage > 5; ".
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM nebenadressen2;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM nebenadressen2 WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container, and with it the reader, once all rows are read
        ' or if reading throws.
        Using container = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read
                    Dim newEntity As New nebenadressen2
                    ' For "*" the null checks use fixed ordinals 0 to 13, while the values are
                    ' read by column name. This only lines up if the table's columns are in
                    ' exactly the order of the fields above.
                    If sFelder = "*" Then
                        If Not container.Reader.IsDBNull(0) Then newEntity.Nummer = container.Reader.Item("Nummer")
                        If Not container.Reader.IsDBNull(1) Then newEntity.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                        If Not container.Reader.IsDBNull(2) Then newEntity.ALTATECNummerNAdr = container.Reader.Item("ALTATECNummerNAdr")
                        ' ToString on the text columns stores them as strings. A database NULL is
                        ' skipped by the check, so the property keeps its previous value, which is
                        ' Nothing for a fresh entity.
                        If Not container.Reader.IsDBNull(3) Then newEntity.Warengruppe1 = container.Reader.Item("Warengruppe1").ToString()
                        If Not container.Reader.IsDBNull(4) Then newEntity.Warengruppe2 = container.Reader.Item("Warengruppe2").ToString()
                        If Not container.Reader.IsDBNull(5) Then newEntity.Warengruppe3 = container.Reader.Item("Warengruppe3").ToString()
                        If Not container.Reader.IsDBNull(6) Then newEntity.Warengruppe4 = container.Reader.Item("Warengruppe4").ToString()
                        If Not container.Reader.IsDBNull(7) Then newEntity.Warengruppe5 = container.Reader.Item("Warengruppe5").ToString()
                        If Not container.Reader.IsDBNull(8) Then newEntity.Vertragsnummer = container.Reader.Item("Vertragsnummer").ToString()
                        ' GetDateTime is called only after the NULL check, so a NULL date leaves
                        ' the property at its default date instead of failing the conversion.
                        If Not container.Reader.IsDBNull(9) Then newEntity.Anfangsdatum = container.Reader.GetDateTime("Anfangsdatum")
                        If Not container.Reader.IsDBNull(10) Then newEntity.Enddatum = container.Reader.GetDateTime("Enddatum")
                        If Not container.Reader.IsDBNull(11) Then newEntity.Tage = container.Reader.Item("Tage")
                        If Not container.Reader.IsDBNull(12) Then newEntity.AbgelaufenJN = container.Reader.Item("AbgelaufenJN")
                        If Not container.Reader.IsDBNull(13) Then newEntity.TStamp = container.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the columns named in the request are copied, and every other
                        ' property keeps its default, for example Nummer stays -1. Names that
                        ' match no Case are ignored. GetOrdinal needs the exact column name to be
                        ' present in the result, so a requested alias such as EMISNUMMER only
                        ' works if the query returns a column called ALTATECNummer.
                        For Each sFeldname In aFelder
                            Select Case sFeldname.Trim
                                Case "NUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then newEntity.Nummer = container.Reader.Item("Nummer")
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then newEntity.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                                Case "EMISNUMMERNADR", "ALTATECNUMMERNADR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummerNAdr")) Then newEntity.ALTATECNummerNAdr = container.Reader.Item("ALTATECNummerNAdr")
                                Case "WARENGRUPPE1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe1")) Then newEntity.Warengruppe1 = container.Reader.Item("Warengruppe1").ToString()
                                Case "WARENGRUPPE2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe2")) Then newEntity.Warengruppe2 = container.Reader.Item("Warengruppe2").ToString()
                                Case "WARENGRUPPE3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe3")) Then newEntity.Warengruppe3 = container.Reader.Item("Warengruppe3").ToString()
                                Case "WARENGRUPPE4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe4")) Then newEntity.Warengruppe4 = container.Reader.Item("Warengruppe4").ToString()
                                Case "WARENGRUPPE5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe5")) Then newEntity.Warengruppe5 = container.Reader.Item("Warengruppe5").ToString()
                                Case "VERTRAGSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Vertragsnummer")) Then newEntity.Vertragsnummer = container.Reader.Item("Vertragsnummer").ToString()
                                Case "ANFANGSDATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Anfangsdatum")) Then newEntity.Anfangsdatum = container.Reader.GetDateTime("Anfangsdatum")
                                Case "ENDDATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Enddatum")) Then newEntity.Enddatum = container.Reader.GetDateTime("Enddatum")
                                Case "TAGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Tage")) Then newEntity.Tage = container.Reader.Item("Tage")
                                Case "ABGELAUFENJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbgelaufenJN")) Then newEntity.AbgelaufenJN = container.Reader.Item("AbgelaufenJN")
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then newEntity.TStamp = container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each entity keeps a reference to the database it was read from.
                    newEntity.Database = Datenbank
                    back.Add(newEntity)
                End While
            End If
        End Using
        Return back
    End Function
    ''' <summary>
    ''' Inserts only when no row with this Nummer exists and AnlegenWennNeu is True. In every other
    ''' case it sends an UPDATE keyed by Nummer, which changes nothing when the row is absent.
    ''' Numbers are written unquoted, and text and dates are written inside single quotes.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before a missing number is assigned. A new entity with Nummer
        ' -1 is therefore checked against -1.
        Dim existsRecord = altatec.Database.MySql.existsRecord("nebenadressen2", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty

        If Not existsRecord And AnlegenWennNeu = True Then

            ' A number is drawn from the counter only for unnumbered entities. When Datenbank is
            ' Nothing, a newly created Database object supplies the counter. Assigning through the
            ' property also raises a change notification for Nummer.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("nebenadressen2")
            ' Each text value passes through SqlText before it goes between the quotes. A
            ' Warengruppe1 of Nothing is concatenated as an empty string and stored as ''.
            sql = "INSERT INTO nebenadressen2(Nummer, ALTATECNummer, ALTATECNummerNAdr, Warengruppe1, Warengruppe2, Warengruppe3, Warengruppe4, Warengruppe5, Vertragsnummer, Anfangsdatum, Enddatum, Tage, AbgelaufenJN) VALUES (" _
                & Nummer & ", " _
                & ALTATECNummer & ", " _
                & ALTATECNummerNAdr & ", '" _
                & SqlText(Warengruppe1) & "', '" _
                & SqlText(Warengruppe2) & "', '" _
                & SqlText(Warengruppe3) & "', '" _
                & SqlText(Warengruppe4) & "', '" _
                & SqlText(Warengruppe5) & "', '" _
                & SqlText(Vertragsnummer) & "', '" _
                & SqlDatum(Anfangsdatum) & "', '" _
                & SqlDatum(Enddatum) & "', " _
                & Tage & ", " _
                & AbgelaufenJN & ");"
        Else
            ' Nummer appears both in the SET list and in the WHERE clause. The row is found and
            ' rewritten under the same number, so this statement cannot renumber a record.
            sql = "UPDATE nebenadressen2 SET " _
                 & "Nummer = " & Nummer & ", " _
                 & "ALTATECNummer = " & ALTATECNummer & ", " _
                 & "ALTATECNummerNAdr = " & ALTATECNummerNAdr & ", " _
                 & "Warengruppe1 = '" & SqlText(Warengruppe1) & "', " _
                 & "Warengruppe2 = '" & SqlText(Warengruppe2) & "', " _
                 & "Warengruppe3 = '" & SqlText(Warengruppe3) & "', " _
                 & "Warengruppe4 = '" & SqlText(Warengruppe4) & "', " _
                 & "Warengruppe5 = '" & SqlText(Warengruppe5) & "', " _
                 & "Vertragsnummer = '" & SqlText(Vertragsnummer) & "', " _
                 & "Anfangsdatum = '" & SqlDatum(Anfangsdatum) & "', " _
                 & "Enddatum = '" & SqlDatum(Enddatum) & "', " _
                 & "Tage = " & Tage & ", " _
                 & "AbgelaufenJN = " & AbgelaufenJN & " WHERE Nummer = " & Nummer & ";"

        End If

        ' Convert.ToBoolean turns the integer from ExecuteNonQuery into False for 0 and True for
        ' any other value.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone. For an entity never saved, the statement targets Nummer -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM nebenadressen2 WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Null or empty input is returned unchanged, and the concatenation in Update renders both as
    ''' an empty string. Any other value goes through MySqlHelper.EscapeString, so an embedded quote
    ''' such as in O'Neil is escaped rather than ending the SQL literal.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Return MySqlHelper.EscapeString(value)
    End Function
End Class
