Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Datenbank
Imports MySql.Data.MySqlClient
Imports altatec.ErrorHandling
Imports altatec.Database

''' <summary>
''' EntitieBase implementieren für Models
''' </summary>
Public Class fernwartung
    Inherits EntitieBase

    ''' <summary>
    ''' Parameterloser Konstruktor
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Parameterkonstruktor; für Listen
    ''' </summary>
    ''' <param name="nummer"></param>
    ''' <param name="emisnummer"></param>
    ''' <param name="fewaart"></param>
    ''' <param name="ipadresse"></param>
    ''' <param name="sort"></param>
    ''' <param name="bemerkung"></param>
    ''' <param name="bezeichnung"></param>
    ''' <param name="kennwort"></param>
    ''' <param name="tstamp"></param>
    ''' <param name="username"></param>
    ''' <param name="consolejn"></param>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal fewaart As String, ByVal ipadresse As String, ByVal sort As Long, ByVal bemerkung As String, ByVal bezeichnung As String, ByVal kennwort As String, ByVal tstamp As Date, ByVal username As String, ByVal consolejn As Integer)
        ' Fields are assigned directly rather than through the properties, so building a list
        ' entry raises no NotifyPropertyChanged; the emisnummer argument lands in ALTATECNummer.
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _FEWAArt = fewaart
        _IPAdresse = ipadresse
        _Sort = sort
        _Bemerkung = bemerkung
        _Bezeichnung = bezeichnung
        _Kennwort = kennwort
        _TStamp = tstamp
        _Username = username
        _ConsoleJN = consolejn
    End Sub

    ''' <summary>
    ''' Nummer
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' -1 marks a record that has no number yet: Update replaces it with a fresh counter value of
    ''' the fernwartung table before inserting.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' Each setter stores the value and then raises NotifyPropertyChanged with the
            ' property's own name, so that string has to be kept in step if a property is renamed.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' ALTATECNummer
    ''' </summary>
    Private _ALTATECNummer As Long
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' FEWAArt
    ''' </summary>
    Private _FEWAArt As String
    Public Property FEWAArt() As String
        Get
            Return _FEWAArt
        End Get
        Set(ByVal value As String)
            _FEWAArt = value
            NotifyPropertyChanged("FEWAArt")
        End Set
    End Property

    ''' <summary>
    ''' IPAdresse
    ''' </summary>
    Private _IPAdresse As String
    Public Property IPAdresse() As String
        Get
            Return _IPAdresse
        End Get
        Set(ByVal value As String)
            _IPAdresse = value
            NotifyPropertyChanged("IPAdresse")
        End Set
    End Property

    ''' <summary>
    ''' Sort
    ''' </summary>
    Private _Sort As Long
    Public Property Sort() As Long
        Get
            Return _Sort
        End Get
        Set(ByVal value As Long)
            _Sort = value
            NotifyPropertyChanged("Sort")
        End Set
    End Property

    ''' <summary>
    ''' Bemerkung
    ''' </summary>
    Private _Bemerkung As String
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    ''' <summary>
    ''' Bezeichnung
    ''' </summary>
    Private _Bezeichnung As String
    Public Property Bezeichnung() As String
        Get
            Return _Bezeichnung
        End Get
        Set(ByVal value As String)
            _Bezeichnung = value
            NotifyPropertyChanged("Bezeichnung")
        End Set
    End Property

    ''' <summary>
    ''' Kennwort
    ''' </summary>
    Private _Kennwort As String
    Public Property Kennwort() As String
        Get
            Return _Kennwort
        End Get
        Set(ByVal value As String)
            _Kennwort = value
            NotifyPropertyChanged("Kennwort")
        End Set
    End Property

    ''' <summary>
    ''' TStamp
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' Update leaves TStamp out of both its INSERT and its UPDATE, so this value is only filled by
    ''' loading or by the constructor.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Username
    ''' </summary>
    Private _Username As String
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal value As String)
            _Username = value
            NotifyPropertyChanged("Username")
        End Set
    End Property

    ''' <summary>
    ''' ConsoleJN
    ''' </summary>
    Private _ConsoleJN As Integer
    Public Property ConsoleJN() As Integer
        Get
            Return _ConsoleJN
        End Get
        Set(ByVal value As Integer)
            _ConsoleJN = value
            NotifyPropertyChanged("ConsoleJN")
        End Set
    End Property

    ''' <summary>
    ''' Abrufen der Elemente in der Tabelle fernwartung
    ''' </summary>
    ''' <param name="sFelder"></param>
    ''' <param name="WhereBediengung"></param>
    ''' <param name="Datenbank"></param>
    ''' <returns></returns>
    Public Function Getfernwartung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of fernwartung)
        ' Fills a new collection with fresh fernwartung objects; the instance this is called on is
        ' neither filled nor changed, and a query with no rows gives an empty collection rather
        ' than Nothing.
        Dim retval As New ObservableCollection(Of fernwartung)

        Call altatecClient.Init(Nothing)

        Dim sBefehl As String = String.Empty

        ' Normalises the field list for the per-column branch below, e.g. "fernwartung.Nummer,
        ' emisnummer" becomes "NUMMER" and " EMISNUMMER", the leading space being trimmed later;
        ' sFelder must not be Nothing, since ToUpper is called on it.
        Dim felderArr As String() = Split(sFelder.ToUpper.Replace("FERNWARTUNG.", ""), ",")

        If sFelder = "*" Then
            ' Under VB string comparison a WhereBediengung of Nothing counts as equal to
            ' String.Empty, so Nothing also yields a query without WHERE.
            If WhereBediengung = String.Empty Then
                sBefehl = "SELECT * FROM fernwartung;"
            Else
                sBefehl = String.Format("SELECT * FROM fernwartung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sBefehl = String.Format("SELECT {0} FROM fernwartung;", sFelder)
            Else
                sBefehl = String.Format("SELECT {0} FROM fernwartung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            sBefehl = String.Format("SELECT {0} FROM fernwartung;", sFelder)
        Else
            sBefehl = String.Format("SELECT {0} FROM fernwartung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using disposes the container when reading ends or when a conversion throws, in which
        ' case the caller gets the exception and no partial collection.
        Using dis As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sBefehl, Datenbank)
        If dis.Reader.HasRows Then
            ' Each Read moves to the next row, and a new object is created per row, so no values
            ' carry over from one row into the next.
            While dis.Reader.Read
                Dim recfernwartung As New fernwartung

                ' For "*" the null checks use fixed ordinals 0 to 10 while the values are read by
                ' name, so this branch relies on the table's column order being Nummer,
                ' ALTATECNummer, FEWAArt, IPAdresse, Sort, Bemerkung, Bezeichnung, Kennwort,
                ' TStamp, Username, ConsoleJN.
                If sFelder = "*" Then

                    'Nummer laden
                    If Not dis.Reader.IsDBNull(0) Then recfernwartung.Nummer = CType(dis.Reader("Nummer"), Long)

                    'ALTATECNummer laden
                    If Not dis.Reader.IsDBNull(1) Then recfernwartung.ALTATECNummer = CType(dis.Reader("ALTATECNummer"), Long)

                    'FEWAArt laden
                    If Not dis.Reader.IsDBNull(2) Then recfernwartung.FEWAArt = dis.Reader("FEWAArt").ToString

                    'IPAdresse laden
                    If Not dis.Reader.IsDBNull(3) Then recfernwartung.IPAdresse = dis.Reader("IPAdresse").ToString

                    'Sort laden
                    If Not dis.Reader.IsDBNull(4) Then recfernwartung.Sort = CType(dis.Reader("Sort"), Long)

                    'Bemerkung laden
                    If Not dis.Reader.IsDBNull(5) Then recfernwartung.Bemerkung = dis.Reader("Bemerkung").ToString

                    'Bezeichnung laden
                    If Not dis.Reader.IsDBNull(6) Then recfernwartung.Bezeichnung = dis.Reader("Bezeichnung").ToString

                    'Kennwort laden
                    If Not dis.Reader.IsDBNull(7) Then recfernwartung.Kennwort = dis.Reader("Kennwort").ToString

                    'TStamp laden
                    If Not dis.Reader.IsDBNull(8) Then recfernwartung.TStamp = dis.Reader.GetDateTime("TStamp")

                    'Username laden
                    If Not dis.Reader.IsDBNull(9) Then recfernwartung.Username = dis.Reader("Username").ToString

                    'ConsoleJN laden
                    If Not dis.Reader.IsDBNull(10) Then recfernwartung.ConsoleJN = CType(dis.Reader("ConsoleJN"), Integer)

                Else
                    ' Only columns named in sFelder are read; names that match no Case are
                    ' skipped, and unlisted properties keep their defaults (Nummer -1, strings
                    ' Nothing, numbers 0, dates Date.MinValue).
                    For Each eintrag As String In felderArr
                        Select Case eintrag.Trim

                            Case "NUMMER"
                                ' GetOrdinal resolves the column by name, so the order of the
                                ' names in sFelder does not matter in this branch.
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Nummer")) Then recfernwartung.Nummer = CType(dis.Reader("Nummer"), Long)

                            ' Both spellings fill ALTATECNummer, but the value is always read from
                            ' a result column named ALTATECNummer, so the SELECT has to deliver
                            ' that column name.
                            Case "EMISNUMMER", "ALTATECNUMMER"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("ALTATECNummer")) Then recfernwartung.ALTATECNummer = CType(dis.Reader("ALTATECNummer"), Long)

                            Case "FEWAART"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("FEWAArt")) Then recfernwartung.FEWAArt = dis.Reader("FEWAArt").ToString

                            Case "IPADRESSE"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("IPAdresse")) Then recfernwartung.IPAdresse = dis.Reader("IPAdresse").ToString

                            Case "SORT"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Sort")) Then recfernwartung.Sort = CType(dis.Reader("Sort"), Long)

                            Case "BEMERKUNG"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Bemerkung")) Then recfernwartung.Bemerkung = dis.Reader("Bemerkung").ToString

                            Case "BEZEICHNUNG"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Bezeichnung")) Then recfernwartung.Bezeichnung = dis.Reader("Bezeichnung").ToString

                            Case "KENNWORT"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Kennwort")) Then recfernwartung.Kennwort = dis.Reader("Kennwort").ToString

                            Case "TSTAMP"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("TStamp")) Then recfernwartung.TStamp = dis.Reader.GetDateTime("TStamp")

                            Case "USERNAME"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Username")) Then recfernwartung.Username = dis.Reader("Username").ToString

                            Case "CONSOLEJN"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("ConsoleJN")) Then recfernwartung.ConsoleJN = CType(dis.Reader("ConsoleJN"), Integer)

                        End Select
                    Next
                End If

                'Datenbank mitübergeben
                recfernwartung.Database = Datenbank

                'Neue Fernwartung in collection zurückgeben
                retval.Add(recfernwartung)
            End While
        End If
        End Using

        Return retval
    End Function


    ''' <summary>
    ''' Only when no row with this Nummer exists and AnlegenWennNeu is True is a new row inserted;
    ''' in every other case an UPDATE keyed on Nummer is sent, which changes nothing when the row is
    ''' missing.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before any new number is drawn, so for an unsaved record it
        ' looks up -1.
        Dim CheckID As Boolean = altatec.Database.MySql.existsRecord("fernwartung", "Nummer", Me.Nummer, Datenbank)
        Dim sBefehl As String = String.Empty

        ' And evaluates both Booleans; with CheckID False and AnlegenWennNeu False the UPDATE
        ' branch is taken, not an insert.
        If Not CheckID And AnlegenWennNeu Then

            'Neuen Zählerwert holen
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("fernwartung")

            'Befehl zusammenbauen
            sBefehl = "INSERT INTO fernwartung(Nummer, ALTATECNummer, FEWAArt, IPAdresse, Sort, Bemerkung, Bezeichnung, Kennwort, Username, ConsoleJN) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(FEWAArt) & "', '" & SqlText(IPAdresse) & "', " & Sort & ", '" & SqlText(Bemerkung) & "', '" & SqlText(Bezeichnung) & "', '" & SqlText(Kennwort) & "', '" & SqlText(Username) & "', " & ConsoleJN & ");"

        Else

            'Befehl zusammenbauen
            sBefehl = "UPDATE fernwartung SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", FEWAArt = '" & SqlText(FEWAArt) & "', IPAdresse = '" & SqlText(IPAdresse) & "', Sort = " & Sort & ", Bemerkung = '" & SqlText(Bemerkung) & "', Bezeichnung = '" & SqlText(Bezeichnung) & "', Kennwort = '" & SqlText(Kennwort) & "', Username = '" & SqlText(Username) & "', ConsoleJN = " & ConsoleJN & " WHERE Nummer = " & Nummer & ";"

        End If

        ' String values pass through SqlText and are wrapped in single quotes, numbers are
        ' concatenated as they are, and the result of ExecuteNonQuery is returned unchanged.
        Return altatec.Database.MySql.ExecuteNonQuery(sBefehl, Datenbank)
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes every row carrying this record's Nummer; the object keeps its values and could
        ' be written back through Update with AnlegenWennNeu True.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM fernwartung WHERE Nummer = " & Nummer, Datenbank)
    End Function

    Private Shared Function SqlText(ByVal wert As String) As String
        ' Nothing is handed back as Nothing instead of being escaped; joined with & it becomes an
        ' empty string, so a Nothing field is stored as ''.
        If wert Is Nothing Then Return Nothing
        ' EscapeString only escapes characters such as quotes and backslashes inside the value;
        ' the surrounding single quotes are added by the caller.
        Return MySqlHelper.EscapeString(wert)
    End Function

End Class
