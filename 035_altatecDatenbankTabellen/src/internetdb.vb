Imports System.Collections.ObjectModel

Imports MySql.Data.MySqlClient


''' <summary>
''' Entity for one row of the internetdb table. Each property setter raises NotifyPropertyChanged
''' from EntitieBase. Getinternetdb, Update and Delete each work against the Datenbank passed to
''' that call.
''' </summary>
Public Class internetdb
    Inherits MVVM.EntitieBase

#Region "Membervariablen"
    ''' <summary>
    ''' -1 means no record number has been assigned yet. Update swaps it for a new counter value
    ''' before it builds an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Kurzbeschreibung As String
    Private _Internetadresse As String
    Private _Beschreibung As String
    Private _Username As String
    Private _Computername As String
    ''' <summary>
    ''' Datum is a user-settable column and is written back by Update. TStamp is only ever read from
    ''' the table.
    ''' </summary>
    Private _Datum As Date
    Private _Kategorie As String
    Private _TStamp As Date
#End Region

#Region "Konstruktor"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications fire while the object is
    ''' built.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal kurzbeschreibung As String, ByVal internetadresse As String, ByVal beschreibung As String, ByVal username As String, ByVal computername As String, ByVal datum As Date, ByVal kategorie As String, ByVal tstamp As Date)
        _Nummer = nummer
        _Kurzbeschreibung = kurzbeschreibung
        _Internetadresse = internetadresse
        _Beschreibung = beschreibung
        _Username = username
        _Computername = computername
        _Datum = datum
        _Kategorie = kategorie
        _TStamp = tstamp
    End Sub
#End Region

#Region "Eigenschaften"
    Public Property Nummer() As Long
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get
    End Property

    Public Property Kurzbeschreibung() As String
        Set(ByVal value As String)
            _Kurzbeschreibung = value
            NotifyPropertyChanged("Kurzbeschreibung")
        End Set
        Get
            Return _Kurzbeschreibung
        End Get
    End Property

    Public Property Internetadresse() As String
        Set(ByVal value As String)
            _Internetadresse = value
            NotifyPropertyChanged("Internetadresse")
        End Set
        Get
            Return _Internetadresse
        End Get
    End Property

    Public Property Beschreibung() As String
        Set(ByVal value As String)
            _Beschreibung = value
            NotifyPropertyChanged("Beschreibung")
        End Set
        Get
            Return _Beschreibung
        End Get
    End Property

    Public Property Username() As String
        Set(ByVal value As String)
            _Username = value
            NotifyPropertyChanged("Username")
        End Set
        Get
            Return _Username
        End Get
    End Property

    Public Property Computername() As String
        Set(ByVal value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
        Get
            Return _Computername
        End Get
    End Property

    Public Property Datum() As Date
        Set(ByVal value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
        Get
            Return _Datum
        End Get
    End Property

    Public Property Kategorie() As String
        Set(ByVal value As String)
            _Kategorie = value
            NotifyPropertyChanged("Kategorie")
        End Set
        Get
            Return _Kategorie
        End Get
    End Property

    Public Property TStamp() As Date
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Returns one internetdb per row that matches WhereBediengung. That condition is pasted into
    ''' the statement as raw SQL text. An empty condition means no filter, and so does Nothing,
    ''' because the VB comparison Nothing = "" is True. sFelder is either "*" or a comma-separated
    ''' column list. It must not be Nothing, since ToUpper is called on it.
    ''' </summary>
    Public Function Getinternetdb(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Global.altatec.Database.Database) As ObservableCollection(Of internetdb)

        Dim globalliste As New ObservableCollection(Of internetdb)

        'Session-Information :
        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' Builds the names used for matching only. For example, "internetdb.Username,Datum"
        ' becomes "USERNAME" and "DATUM", while the SELECT still uses the original text.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("INTERNETDB.", ""), ",")

        'Suchstring vorbereitung
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM internetdb;"
            Else
                sSQL = String.Format("SELECT * FROM internetdb WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM internetdb;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM internetdb WHERE {1}; ", sFelder, WhereBediengung)

            End If
        End If

        'Suchstring
        If WhereBediengung = String.Empty Then
            ' This assignment decides the statement that is executed. With sFelder "*" it reads
            ' SELECT * FROM internetdb, plus a WHERE clause if a condition was given.
            sSQL = String.Format("SELECT {0} FROM internetdb;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM internetdb WHERE {1}; ", sFelder, WhereBediengung)

        End If

        'Datenreader abrufen
        Using DisCon As Global.altatec.Database.DisposableContainer = Global.altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            Dim oReader As MySqlDataReader = DisCon.Reader
            If oReader.HasRows Then
                Do While (oReader.Read())
                    Dim thisGlobalListe As New internetdb

                    ' In this branch the null checks use column positions 0 to 8 while the values
                    ' are read by name. The table's column order must therefore be Nummer,
                    ' Kurzbeschreibung, Internetadresse, Beschreibung, Username, Computername,
                    ' Datum, Kategorie, TStamp.
                    If sFelder = "*" Then
                        'alle Felder
                        If Not oReader.IsDBNull(0) Then
                            thisGlobalListe.Nummer = CLng(oReader("Nummer"))
                        End If
                        If Not oReader.IsDBNull(1) Then
                            thisGlobalListe.Kurzbeschreibung = oReader("Kurzbeschreibung").ToString
                        End If
                        If Not oReader.IsDBNull(2) Then
                            thisGlobalListe.Internetadresse = oReader("Internetadresse").ToString
                        End If
                        If Not oReader.IsDBNull(3) Then
                            thisGlobalListe.Beschreibung = oReader("Beschreibung").ToString
                        End If
                        If Not oReader.IsDBNull(4) Then
                            thisGlobalListe.Username = oReader("Username").ToString
                        End If
                        If Not oReader.IsDBNull(5) Then
                            thisGlobalListe.Computername = oReader("Computername").ToString
                        End If
                        If Not oReader.IsDBNull(6) Then
                            ' GetDateTime needs a column convertible to DateTime. A NULL Datum
                            ' leaves the property at Date.MinValue.
                            thisGlobalListe.Datum = oReader.GetDateTime("Datum")
                        End If
                        If Not oReader.IsDBNull(7) Then
                            thisGlobalListe.Kategorie = oReader("Kategorie").ToString
                        End If
                        If Not oReader.IsDBNull(8) Then
                            thisGlobalListe.TStamp = oReader.GetDateTime("TStamp")
                        End If
                    Else
                        'bestimmte Felder
                        For Each sFeldName As String In Felder
                            ' Unlisted names are skipped without error. A listed name that the
                            ' query did not return makes GetOrdinal throw.
                            Select Case sFeldName.Trim
                                Case "NUMMER"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Nummer")) Then
                                        thisGlobalListe.Nummer = CLng(oReader("Nummer"))
                                    End If
                                Case "KURZBESCHREIBUNG"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Kurzbeschreibung")) Then
                                        thisGlobalListe.Kurzbeschreibung = oReader("Kurzbeschreibung").ToString
                                    End If
                                Case "INTERNETADRESSE"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Internetadresse")) Then
                                        thisGlobalListe.Internetadresse = oReader("Internetadresse").ToString
                                    End If
                                Case "BESCHREIBUNG"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Beschreibung")) Then
                                        thisGlobalListe.Beschreibung = oReader("Beschreibung").ToString
                                    End If
                                Case "USERNAME"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Username")) Then
                                        thisGlobalListe.Username = oReader("Username").ToString
                                    End If
                                Case "COMPUTERNAME"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Computername")) Then
                                        thisGlobalListe.Computername = oReader("Computername").ToString
                                    End If
                                Case "DATUM"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Datum")) Then
                                        ' Datum is filled only when it was requested and is not
                                        ' NULL. Otherwise it keeps the default Date value.
                                        thisGlobalListe.Datum = oReader.GetDateTime("Datum")
                                    End If
                                Case "KATEGORIE"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Kategorie")) Then
                                        thisGlobalListe.Kategorie = oReader("Kategorie").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("TStamp")) Then
                                        thisGlobalListe.TStamp = oReader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If

                    ' Each object carries the Database it came from, along with whatever columns
                    ' were selected.
                    thisGlobalListe.Database = Datenbank

                    Call globalliste.Add(thisGlobalListe)
                Loop
            End If
        End Using

        Return globalliste
    End Function

    Public Function Update(ByVal AnlegenWennNeu As Boolean,
                    ByVal Datenbank As Global.altatec.Database.Database) As Boolean
        'Datensatz speichern, sofern er geändert ist oder noch nicht in der DB enthalten ist und soll angelegt werden

        Dim NeuerDatensatz As Boolean = Global.altatec.Database.MySql.existsRecord("internetdb", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        ' An INSERT is built only when existsRecord returned False and AnlegenWennNeu is True. In
        ' every other case an UPDATE is built, and it matches no row if Nummer is absent from the
        ' table. VB And evaluates both operands, which is harmless here because both are plain
        ' Booleans.
        If (Not NeuerDatensatz And AnlegenWennNeu) Then
            'ZählerClass wird nicht verwendet da es Probleme mit ungeradzahligen IDs geben könnte unter bestimmten Umständen ?
            If Nummer = -1 Then Nummer = If(Datenbank, New Global.altatec.Database.Database()).ZählerID("internetdb")
            ' At this point a Nummer of -1 has already been replaced by ZählerID, taken from
            ' Datenbank or from a new Database when Datenbank is Nothing. Text fields go through
            ' SqlText and Datum goes through SqlDatum, each inside single quotes. A Nothing string
            ' concatenates as empty, so it is stored as '' rather than NULL.
            SQL = "INSERT INTO internetdb(" &
                    "Nummer, Kurzbeschreibung, Internetadresse, Beschreibung, Username, Computername, Datum, Kategorie) " &
                    "VALUES (" & Nummer & ", '" & SqlText(Kurzbeschreibung) & "', '" & SqlText(Internetadresse) & "', '" & SqlText(Beschreibung) & "', '" & SqlText(Username) & "', '" & SqlText(Computername) & "', '" & SqlDatum(Datum) & "', '" & SqlText(Kategorie) & "');"
        Else
            ' Rewrites every column except TStamp, keyed on the current Nummer.
            SQL = "UPDATE internetdb SET " &
                    "Nummer = " & Nummer & ", Kurzbeschreibung = '" & SqlText(Kurzbeschreibung) & "', Internetadresse = '" &
                    SqlText(Internetadresse) & "', Beschreibung = '" & SqlText(Beschreibung) & "', Username = '" & SqlText(Username) &
                    "', Computername = '" & SqlText(Computername) & "', Datum = '" & SqlDatum(Datum) & "', Kategorie = '" & SqlText(Kategorie) &
                    "' WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result of 0 into False and any other value into True.
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Global.altatec.Database.Database) As Boolean
        ' Removes only the row with this Nummer. An object still at -1 targets Nummer = -1.
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM internetdb WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Passes Nothing through unchanged. Any other text goes through MySqlHelper.EscapeString, so a
    ''' quote in a value such as it's stays inside the surrounding quoted literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return wert
        Return MySqlHelper.EscapeString(wert)
    End Function
#End Region

End Class
