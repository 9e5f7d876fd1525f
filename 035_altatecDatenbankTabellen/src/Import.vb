Imports altatec.Database
Imports MySql.Data.MySqlClient


Public Class import
    Inherits altatec.MVVM.EntitieBase

#Region "Member"
    Private _Nummer As Long = -1
    Private _Eintrag As String
    Private _TStamp As DateTime
    Private _Betreff As String
    Private _ALTATECNummer As String
    Private _Anwender As String
    Private _WAS As String
#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so no change notifications are raised during
    ''' construction. The emisnummer argument is stored as ALTATECNummer.
    ''' </summary>
    Public Sub New(nummer As Long, eintrag As String, tstamp As DateTime, betreff As String, emisnummer As String, anwender As String, was As String)
        _Nummer = nummer
        _Eintrag = eintrag
        _TStamp = tstamp
        _Betreff = betreff
        _ALTATECNummer = emisnummer
        _Anwender = anwender
        _WAS = was
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property's own
    ''' name. It does not check whether the value actually changed, and the other properties below
    ''' follow the same pattern.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Eintrag() As String
        Get
            Return _Eintrag
        End Get
        Set(ByVal value As String)
            _Eintrag = value
            NotifyPropertyChanged("Eintrag")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Betreff() As String
        Get
            Return _Betreff
        End Get
        Set(ByVal value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property

    Public Property ALTATECNummer() As String
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As String)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property Anwender() As String
        Get
            Return _Anwender
        End Get
        Set(ByVal value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property

    Public Property WAS() As String
        Get
            Return _WAS
        End Get
        Set(ByVal value As String)
            _WAS = value
            NotifyPropertyChanged("WAS")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds a SELECT on the import table, reads every returned row into a new import object tied
    ''' to Datenbank and returns them in an ObservableCollection. The collection is empty rather
    ''' than Nothing when no rows match. sFelder is either "*" or a comma-separated column list, and
    ''' WhereBediengung is inserted verbatim after WHERE.
    ''' </summary>
    Public Function Getimport(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of import)

        Dim _Liste As New ObjectModel.ObservableCollection(Of import)

        altatecClient.Init()
        Dim SQL As String = String.Empty


        ' Prepares the requested column list for the Select Case below. For example
        ' "import.Nummer, Betreff" becomes "NUMMER" and " BETREFF", and Trim removes the leading
        ' space later. sFelder must not be Nothing, since ToUpper is called on it.
        Dim ua() As String = Split(sFelder.ToUpper.Replace("IMPORT.", ""), ",")


        If sFelder = "*" Then
            ' In Visual Basic a Nothing string compares equal to String.Empty, so passing Nothing
            ' as WhereBediengung also produces a query without WHERE.
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM import;"
            Else
                SQL = String.Format("SELECT * FROM import WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM import;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM import WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM import;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM import WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Container = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            ' With no rows the loop is skipped and the empty collection created above is returned.
            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    Dim i As New import

                    ' For "*" the NULL tests go by position 0 to 6, which assumes the table's
                    ' columns come back as Nummer, Eintrag, TStamp, Betreff, ALTATECNummer,
                    ' Anwender, WAS. A NULL column leaves its property at the default, so Nummer
                    ' stays -1.
                    If sFelder = "*" Then

                        If Not Container.Reader.IsDBNull(0) Then i.Nummer = CType(Container.Reader.Item("Nummer"), Long)
                        If Not Container.Reader.IsDBNull(1) Then i.Eintrag = Container.Reader.Item("Eintrag").ToString
                        If Not Container.Reader.IsDBNull(2) Then i.TStamp = CType(Container.Reader.GetDateTime("TStamp"), DateTime)
                        If Not Container.Reader.IsDBNull(3) Then i.Betreff = Container.Reader.Item("Betreff").ToString
                        If Not Container.Reader.IsDBNull(4) Then i.ALTATECNummer = Container.Reader.Item("ALTATECNummer").ToString
                        If Not Container.Reader.IsDBNull(5) Then i.Anwender = Container.Reader.Item("Anwender").ToString
                        If Not Container.Reader.IsDBNull(6) Then i.WAS = Container.Reader.Item("WAS").ToString
                    Else
                        ' Only names matching one of the seven cases are read. Unknown entries,
                        ' aliases such as "Nummer AS N" and expressions are skipped and keep their
                        ' defaults. GetOrdinal finds each column by name, so the order inside
                        ' sFelder does not matter.
                        For Each s As String In ua 'For Each Spalte
                            Select Case s.Trim
                                Case "NUMMER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then i.Nummer = CType(Container.Reader.Item("Nummer"), Long)
                                Case "EINTRAG" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Eintrag")) Then i.Eintrag = Container.Reader.Item("Eintrag").ToString
                                Case "TSTAMP" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then i.TStamp = CType(Container.Reader.GetDateTime("TStamp"), DateTime)
                                Case "BETREFF" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Betreff")) Then i.Betreff = Container.Reader.Item("Betreff").ToString
                                Case "ALTATECNUMMER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) Then i.ALTATECNummer = Container.Reader.Item("ALTATECNummer").ToString
                                Case "ANWENDER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Anwender")) Then i.Anwender = Container.Reader.Item("Anwender").ToString
                                Case "WAS" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WAS")) Then i.WAS = Container.Reader.Item("WAS").ToString
                            End Select
                        Next
                    End If

                    ' Each loaded object keeps a reference to the database it was read from.
                    i.Database = Datenbank
                    _Liste.Add(i)
                Loop
            End If
        End Using
        Return _Liste
    End Function

    ''' <summary>
    ''' Aktualisiert den bestehenden Datensatz und wenn er nicht vorhanden ist, wird er optional angelegt
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bei True wird der Datensatz angelegt, wenn er nicht vorhanden ist -> Insert</param>
    ''' <returns>True wenn erfolgreich, sonst False</returns>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence check uses the current Nummer before any new number is drawn, so an object
        ' still at -1 is looked up as Nummer -1.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("import", "Nummer", Me.Nummer, Datenbank)
        Dim sSql As String = String.Empty

        ' An INSERT is built only when the row is missing and AnlegenWennNeu is True. In every
        ' other case an UPDATE keyed on Nummer is sent, which changes no row when the record does
        ' not exist.
        If Not exists And AnlegenWennNeu Then
            If Me.Nummer = -1 Then
                ' If Datenbank is Nothing, the counter value is requested from a freshly created
                ' Database instance instead.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("import")
            End If
            ' TStamp is part of neither this INSERT nor the UPDATE below, so changes to that
            ' property are not written back. Text values go through SqlText, so a Nothing property
            ' is stored as an empty string rather than NULL.
            sSql = "INSERT INTO import(Nummer, Eintrag, Betreff, ALTATECNummer, Anwender, WAS) VALUES (" &
                Nummer & ", '" & SqlText(Eintrag) & "', '" & SqlText(Betreff) & "', '" & SqlText(ALTATECNummer) & "', '" & SqlText(Anwender) & "', '" & SqlText(WAS) & "');"
        Else
            sSql = "UPDATE import SET Nummer = " & Nummer & ", Eintrag = '" & SqlText(Eintrag) & "', Betreff = '" & SqlText(Betreff) & "', ALTATECNummer = '" & SqlText(ALTATECNummer) & "', Anwender = '" & SqlText(Anwender) & "', WAS = '" & SqlText(WAS) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' CType turns the ExecuteNonQuery result into the Boolean. For a numeric result, zero
        ' becomes False and any other value True.
        Return CType(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank), Boolean)
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row whose Nummer equals this object's Nummer. The object itself keeps its
        ' values afterwards.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM import WHERE Nummer = " & Me.Nummer, Datenbank), Boolean)
    End Function

    Private Shared Function SqlText(value As String) As String
        ' Nothing maps to an empty string. Any other value is passed through
        ' MySqlHelper.EscapeString, which escapes quotes and backslashes so the value can sit
        ' between the single quotes of the statements above.
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function


End Class
