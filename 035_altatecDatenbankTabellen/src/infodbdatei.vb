Imports System.Collections.ObjectModel

Imports MySql.Data.MySqlClient


''' <summary>
''' Entity for one row of the infodbdatei table. Each property setter raises NotifyPropertyChanged
''' from EntitieBase. Getinfodbdatei, Update and Delete each work against the Datenbank passed to
''' that call.
''' </summary>
Public Class infodbdatei
    Inherits MVVM.EntitieBase

#Region "Membervariablen"
    ''' <summary>
    ''' -1 means no record number has been assigned yet. Update swaps it for a new counter value
    ''' before it builds an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _InfoDBNummer As Long
    Private _Datei As String
    ''' <summary>
    ''' The two directory columns are kept as plain Integers. No Boolean conversion happens anywhere
    ''' in this class.
    ''' </summary>
    Private _IstImWAVVerzeichnis As Integer
    Private _IstImSCANNVerzeichnis As Integer
    Private _TStamp As Date
#End Region

#Region "Konstruktor"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications fire during construction.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal infodbnummer As Long, ByVal datei As String, ByVal istimwavverzeichnis As Integer, ByVal istimscannverzeichnis As Integer, ByVal tstamp As Date)
        _Nummer = nummer
        _InfoDBNummer = infodbnummer
        _Datei = datei
        _IstImWAVVerzeichnis = istimwavverzeichnis
        _IstImSCANNVerzeichnis = istimscannverzeichnis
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

    Public Property InfoDBNummer() As Long
        Set(ByVal value As Long)
            _InfoDBNummer = value
            NotifyPropertyChanged("InfoDBNummer")
        End Set
        Get
            Return _InfoDBNummer
        End Get
    End Property

    Public Property Datei() As String
        Set(ByVal value As String)
            _Datei = value
            NotifyPropertyChanged("Datei")
        End Set
        Get
            Return _Datei
        End Get
    End Property

    Public Property IstImWAVVerzeichnis() As Integer
        Set(ByVal value As Integer)
            _IstImWAVVerzeichnis = value
            NotifyPropertyChanged("IstImWAVVerzeichnis")
        End Set
        Get
            Return _IstImWAVVerzeichnis
        End Get
    End Property

    Public Property IstImSCANNVerzeichnis() As Integer
        Set(ByVal value As Integer)
            _IstImSCANNVerzeichnis = value
            NotifyPropertyChanged("IstImSCANNVerzeichnis")
        End Set
        Get
            Return _IstImSCANNVerzeichnis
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
    ''' Returns one infodbdatei per row that matches WhereBediengung. That condition is inserted as
    ''' raw SQL text. Both empty and Nothing mean no filter, because the VB comparison Nothing = ""
    ''' is True. sFelder is "*" or a comma-separated column list and must not be Nothing, since
    ''' ToUpper is called on it.
    ''' </summary>
    Public Function Getinfodbdatei(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Global.altatec.Database.Database) As ObservableCollection(Of infodbdatei)

        Dim infodbdateiliste As New ObservableCollection(Of infodbdatei)

        'Session-Information :
        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' Builds the names used for matching only. For example, "infodbdatei.Nummer, Datei"
        ' becomes "NUMMER" and " DATEI", and Trim in the Select Case removes the space. The SELECT
        ' keeps the original sFelder.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("INFODBDATEI.", ""), ",")

        'Suchstring vorbereitung
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM infodbdatei;"
            Else
                sSQL = String.Format("SELECT * FROM infodbdatei WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM infodbdatei;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM infodbdatei WHERE {1}; ", sFelder, WhereBediengung)

            End If
        End If

        'Suchstring
        If WhereBediengung = String.Empty Then
            ' This assignment decides the statement that is executed. With sFelder "*" it reads
            ' SELECT * FROM infodbdatei, plus a WHERE clause if a condition was given.
            sSQL = String.Format("SELECT {0} FROM infodbdatei;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM infodbdatei WHERE {1}; ", sFelder, WhereBediengung)

        End If

        'Datenreader abrufen
        Using DisCon As Global.altatec.Database.DisposableContainer = Global.altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            Dim oReader As MySqlDataReader = DisCon.Reader
            If oReader.HasRows Then
                Do While (oReader.Read())
                    Dim thisGlobalListe As New infodbdatei

                    ' In this branch the null checks use column positions 0 to 5 while the values
                    ' are read by name. The table's columns must therefore be ordered Nummer,
                    ' InfoDBNummer, Datei, IstImWAVVerzeichnis, IstImSCANNVerzeichnis, TStamp.
                    If sFelder = "*" Then
                        'alle Felder
                        If Not oReader.IsDBNull(0) Then
                            ' A NULL column is skipped, so the property keeps its default value;
                            ' for Nummer that default is -1.
                            thisGlobalListe.Nummer = CLng(oReader("Nummer"))
                        End If
                        If Not oReader.IsDBNull(1) Then
                            thisGlobalListe.InfoDBNummer = CLng(oReader("InfoDBNummer"))
                        End If
                        If Not oReader.IsDBNull(2) Then
                            thisGlobalListe.Datei = oReader("Datei").ToString
                        End If
                        If Not oReader.IsDBNull(3) Then
                            thisGlobalListe.IstImWAVVerzeichnis = CInt(oReader("IstImWAVVerzeichnis"))
                        End If
                        If Not oReader.IsDBNull(4) Then
                            thisGlobalListe.IstImSCANNVerzeichnis = CInt(oReader("IstImSCANNVerzeichnis"))
                        End If
                        If Not oReader.IsDBNull(5) Then
                            thisGlobalListe.TStamp = oReader.GetDateTime("TStamp")
                        End If
                    Else
                        'bestimmte Felder
                        For Each sFeldName As String In Felder
                            ' Unlisted names are ignored. A listed name that the query did not
                            ' return makes GetOrdinal throw.
                            Select Case sFeldName.Trim
                                Case "NUMMER"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Nummer")) Then
                                        thisGlobalListe.Nummer = CLng(oReader("Nummer"))
                                    End If
                                Case "INFODBNUMMER"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("InfoDBNummer")) Then
                                        thisGlobalListe.InfoDBNummer = CLng(oReader("InfoDBNummer"))
                                    End If
                                Case "DATEI"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("Datei")) Then
                                        thisGlobalListe.Datei = oReader("Datei").ToString
                                    End If
                                Case "ISTIMWAVVERZEICHNIS"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("IstImWAVVerzeichnis")) Then
                                        thisGlobalListe.IstImWAVVerzeichnis = CInt(oReader("IstImWAVVerzeichnis"))
                                    End If
                                Case "ISTIMSCANNVERZEICHNIS"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("IstImSCANNVerzeichnis")) Then
                                        thisGlobalListe.IstImSCANNVerzeichnis = CInt(oReader("IstImSCANNVerzeichnis"))
                                    End If
                                Case "TSTAMP"
                                    If Not oReader.IsDBNull(oReader.GetOrdinal("TStamp")) Then
                                        thisGlobalListe.TStamp = oReader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If

                    ' Each result keeps the Database it was read from, whichever columns were
                    ' selected.
                    thisGlobalListe.Database = Datenbank

                    Call infodbdateiliste.Add(thisGlobalListe)
                Loop
            End If
        End Using

        Return infodbdateiliste
    End Function

    Public Function Update(ByVal AnlegenWennNeu As Boolean,
                    ByVal Datenbank As Global.altatec.Database.Database) As Boolean
        'Datensatz speichern, sofern er geändert ist oder noch nicht in der DB enthalten ist und soll angelegt werden

        Dim NeuerDatensatz As Boolean = Global.altatec.Database.MySql.existsRecord("infodbdatei", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        ' An INSERT is built only when existsRecord returned False and AnlegenWennNeu is True.
        ' Otherwise an UPDATE is built, which affects no row if Nummer is absent from the table.
        If (Not NeuerDatensatz And AnlegenWennNeu) Then
            'ZählerClass wird nicht verwendet da es Probleme mit ungeradzahligen IDs geben könnte unter bestimmten Umständen ?
            If Nummer = -1 Then Nummer = If(Datenbank, New Global.altatec.Database.Database()).ZählerID("infodbdatei")
            ' At this point a Nummer of -1 has already been replaced by ZählerID, taken from
            ' Datenbank or from a new Database when Datenbank is Nothing. A Nothing Datei is
            ' concatenated as empty, so it is stored as '' rather than NULL. TStamp is not
            ' written.
            SQL = "INSERT INTO infodbdatei(" &
                    "Nummer, InfoDBNummer, Datei, IstImWAVVerzeichnis, IstImSCANNVerzeichnis) " &
                    "VALUES (" & Nummer & ", " & InfoDBNummer & ", '" & SqlText(Datei) & "', " & IstImWAVVerzeichnis & ", " & IstImSCANNVerzeichnis & ");"
        Else
            ' Rewrites every column except TStamp, keyed on the current Nummer.
            SQL = "UPDATE infodbdatei SET " &
                    "Nummer = " & Nummer & ", InfoDBNummer = " & InfoDBNummer & ", Datei = '" &
                    SqlText(Datei) & "', IstImWAVVerzeichnis = " & IstImWAVVerzeichnis &
                    ", IstImSCANNVerzeichnis = " & IstImSCANNVerzeichnis & " WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result of 0 into False and any other value, such as 1,
        ' into True.
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Global.altatec.Database.Database) As Boolean
        ' Removes only the row with this Nummer. An unsaved object still at -1 targets Nummer =
        ' -1.
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM infodbdatei WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Passes Nothing through unchanged. Any other text goes through MySqlHelper.EscapeString, so a
    ''' quote in a value such as it's stays inside the quoted literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return wert
        Return MySqlHelper.EscapeString(wert)
    End Function
#End Region

End Class
