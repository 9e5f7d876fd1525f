Imports altatec.Datenbank
Imports System.Data.SqlClient
Imports Sqls = altatec.Datenbank.Tabellen.Mandanten
Public Class tempumsatzland
    Inherits MVVM.EntitieBase

#Region "#Felder"

    ''' <summary>
    ''' Minus one marks a record that has no number yet. Update replaces it with a new number from
    ''' ZählerID before it inserts the record.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _Land As String
    Private _Computername As String
    ''' <summary>
    ''' Update writes no TStamp column in either its INSERT or its UPDATE statement, so this value
    ''' is only filled from the database by Gettempumsatzland or set in memory.
    ''' </summary>
    Private _TStamp As Date
    Private _dblUmsatz As Double
    Private _dblUmsatzProzent As Double

#End Region

#Region "#Konstruktors"

    ''' <summary>
    ''' Erzeugt eine neue Instanz der Klasse tempumsatzland
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Erzeugt eine neue Instanz der Klasse tempumsatzland
    ''' </summary>
    ''' <param name="nummer"></param>
    ''' <param name="land"></param>
    ''' <param name="computername"></param>
    ''' <param name="tstamp"></param>
    ''' <param name="dblumsatz"></param>
    ''' <param name="dblumsatzprozent"></param>
    Public Sub New(ByVal nummer As Int64, ByVal land As String, ByVal computername As String, ByVal tstamp As Date, ByVal dblumsatz As Double, ByVal dblumsatzprozent As Double)
        ' The fields are assigned directly, so building an object this way raises no
        ' PropertyChanged notifications.
        _Nummer = nummer
        _Land = land
        _Computername = computername
        _TStamp = tstamp
        _dblUmsatz = dblumsatz
        _dblUmsatzProzent = dblumsatzprozent
    End Sub

#End Region

#Region "#Properties"

    ''' <summary>
    ''' Zeigt die Nummer an
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Int64)
            _Nummer = value
            ' Every setter passes the property name as a string to the base class notifier. If a
            ' property is renamed, this text must change with it or bound views will not refresh.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Zeigt das Land an
    ''' </summary>
    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(ByVal Wert As String)
            _Land = Wert
            NotifyPropertyChanged("Land")
        End Set
    End Property

    ''' <summary>
    ''' Zeigt den Computername an
    ''' </summary>
    Public Property Computername As String
        Get
            Return _Computername
        End Get
        Set(ByVal Wert As String)
            _Computername = Wert
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    ''' <summary>
    ''' Zeigt TStamp an
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal Wert As Date)
            _TStamp = Wert
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Zeigt den Umsatz an
    ''' </summary>
    Public Property dblUmsatz As Double
        Get
            Return _dblUmsatz
        End Get
        Set(ByVal Wert As Double)
            _dblUmsatz = Wert
            NotifyPropertyChanged("dblUmsatz")
        End Set
    End Property

    ''' <summary>
    ''' Zeigt den Umsatz in Prozent an
    ''' </summary>
    Public Property dblUmsatzProzent As Double
        Get
            Return _dblUmsatzProzent
        End Get
        Set(ByVal Wert As Double)
            _dblUmsatzProzent = Wert
            NotifyPropertyChanged("dblUmsatzProzent")
        End Set
    End Property

#End Region

#Region "#Methoden"

    ''' <summary>
    ''' Dient zum Holen der Informationen aus Datenbank
    ''' </summary>
    ''' <param name="sFelder"></param>
    ''' <param name="WhereBediengung"></param>
    ''' <param name="Datenbank"></param>
    Public Function Gettempumsatzland(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of tempumsatzland)
        Dim Liste As New ObjectModel.ObservableCollection(Of tempumsatzland)
        Dim sql As String = Nothing

        altatecClient.Init(Nothing)
        sql = String.Empty
        ' The field list is upper-cased, the table prefix is removed and the text is split on
        ' commas. For example, "tempumsatzland.Nummer, Land" becomes "NUMMER" and " LAND". The
        ' reading loop trims each entry before matching it. The prefix is removed after
        ' upper-casing, so it is matched whatever its case.
        Dim arrFelder() As String = Split(sFelder.ToUpper().Replace("TEMPUMSATZLAND" & ".", ""), ",")

        '###################################################################################
        ' Vorraussetzungen überprüfen
        '###################################################################################

        Select Case sFelder
            Case "*"
                ' In Visual Basic, a Nothing string compares equal to String.Empty here, so
                ' passing Nothing for the condition also produces a query without WHERE.
                If WhereBediengung = String.Empty Then
                    sql = "SELECT * FROM tempumsatzland;"
                Else
                    sql = String.Format("SELECT * FROM tempumsatzland WHERE {0}; ", WhereBediengung)
                End If

            Case Else
                If WhereBediengung = String.Empty Then
                    sql = String.Format("SELECT {0} FROM tempumsatzland;", sFelder)
                Else
                    sql = String.Format("SELECT {0} FROM tempumsatzland WHERE {1}; ", sFelder, WhereBediengung)
                End If
        End Select

        ' This block sets sql again after the Select Case, and the statement from here is the one
        ' executed. With "*" it builds the same text, for example "SELECT * FROM tempumsatzland
        ' WHERE Land = 'DE'; ".
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM tempumsatzland;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM tempumsatzland WHERE {1}; ", sFelder, WhereBediengung)
        End If

        '###################################################################################
        ' Datenbankabfrage ausführen
        '###################################################################################


        Using Client = altatec.Database.MySql.GetContainer(sql, Datenbank)
            ' An empty result set skips the loop, and the method returns an empty collection
            ' rather than Nothing.
            If Client.Reader.HasRows Then
                While Client.Reader.Read
                    Dim Tabelle As New tempumsatzland

                    ' For "*", NULL checks use column positions 0 to 5, while values are read by
                    ' name. This relies on the table returning Nummer, Land, Computername, TStamp,
                    ' dblUmsatz and dblUmsatzProzent in that order.
                    If sFelder = "*" Then

                        ' A NULL column leaves the property at its default, so a NULL Nummer stays
                        ' at minus one.
                        If Client.Reader.IsDBNull(0) = False Then
                            Tabelle.Nummer = CLng(Client.Reader("Nummer"))
                        End If

                        If Client.Reader.IsDBNull(1) = False Then
                            Tabelle.Land = Client.Reader("Land").ToString
                        End If

                        If Client.Reader.IsDBNull(2) = False Then
                            Tabelle.Computername = Client.Reader("Computername").ToString
                        End If

                        If Client.Reader.IsDBNull(3) = False Then
                            Tabelle.TStamp = Client.Reader.GetDateTime("TStamp")
                        End If

                        If Client.Reader.IsDBNull(4) = False Then
                            Tabelle.dblUmsatz = CDbl(Client.Reader("dblUmsatz"))
                        End If

                        If Client.Reader.IsDBNull(5) = False Then
                            Tabelle.dblUmsatzProzent = CDbl(Client.Reader("dblUmsatzProzent"))
                        End If

                    Else
                        ' With an explicit field list, each column is located by name through
                        ' GetOrdinal, so column order does not matter. Names that match no case
                        ' are ignored, and properties that are not requested keep their defaults.
                        For Each Feld As String In arrFelder
                            Select Case Feld.Trim
                                Case "NUMMER"

                                    If Client.Reader.IsDBNull(Client.Reader.GetOrdinal("Nummer")) = False Then
                                        Tabelle.Nummer = CLng(Client.Reader("Nummer"))
                                    End If

                                Case "LAND"

                                    If Client.Reader.IsDBNull(Client.Reader.GetOrdinal("Land")) = False Then
                                        Tabelle.Land = Client.Reader("Land").ToString
                                    End If

                                Case "COMPUTERNAME"

                                    If Client.Reader.IsDBNull(Client.Reader.GetOrdinal("Computername")) = False Then
                                        Tabelle.Computername = Client.Reader("Computername").ToString
                                    End If

                                Case "TSTAMP"

                                    If Client.Reader.IsDBNull(Client.Reader.GetOrdinal("TStamp")) = False Then
                                        Tabelle.TStamp = Client.Reader.GetDateTime("TStamp")
                                    End If

                                Case "DBLUMSATZ"

                                    If Client.Reader.IsDBNull(Client.Reader.GetOrdinal("dblUmsatz")) = False Then
                                        Tabelle.dblUmsatz = CDbl(Client.Reader("dblUmsatz"))
                                    End If

                                Case "DBLUMSATZPROZENT"

                                    If Client.Reader.IsDBNull(Client.Reader.GetOrdinal("dblUmsatzProzent")) = False Then
                                        Tabelle.dblUmsatzProzent = CDbl(Client.Reader("dblUmsatzProzent"))
                                    End If
                            End Select
                        Next
                    End If

                    ' Each loaded record keeps the database it was read from, for later use
                    ' through the base class.
                    Tabelle.Database = Datenbank

                    Liste.Add(Tabelle)
                End While
            End If
        End Using

        Return Liste
    End Function

    ''' <summary>
    ''' Speichert den Datensatz
    ''' </summary>
    ''' <param name="AnlegenWennNeu"></param>
    ''' <param name="Datenbank"></param>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim Erg As Boolean
        ' The row is looked up by its Nummer. This decides between INSERT and UPDATE.
        Dim InsertOrUpdate As Boolean = altatec.Database.MySql.existsRecord("tempumsatzland", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty

        ' An INSERT is built only when no row exists and AnlegenWennNeu is True. In every other
        ' case an UPDATE keyed on Nummer is built. When the row is missing and AnlegenWennNeu is
        ' False, that UPDATE matches nothing.
        If InsertOrUpdate = False And AnlegenWennNeu = True Then
            ' If no database is passed, a new Database.Database instance supplies the counter. The
            ' INSERT that follows quotes and escapes the text values and formats the numbers with
            ' SqlZahl.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("tempumsatzland")
            '//Noch kein Datensatz vorhanden
            sql = "INSERT INTO tempumsatzland(Nummer, Land, Computername, dblUmsatz, dblUmsatzProzent) VALUES (" & Nummer & ", " & "'" & SqlText(_Land) & "'" & ", " & "'" & SqlText(_Computername) & "'" & ", " & SqlZahl(_dblUmsatz) & ", " & SqlZahl(_dblUmsatzProzent) & ");"
        Else
            ' Nummer is both set and used as the key, so it keeps its value. Only Land,
            ' Computername and the two amounts change.
            sql = "UPDATE tempumsatzland" & _
                " SET Nummer = " & Nummer & "" & _
                ", Land = " & "'" & SqlText(_Land) & "'" & "" & _
                ", Computername = " & "'" & SqlText(_Computername) & "'" & "" & _
                ", dblUmsatz = " & SqlZahl(_dblUmsatz) & "" & _
                ", dblUmsatzProzent = " & SqlZahl(_dblUmsatzProzent) & "" & _
                " WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean maps a numeric result of zero to False and any other number to True.
        ' An UPDATE that matches no row therefore reports False.
        Erg = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))

        Return Erg
    End Function

    ''' <summary>
    ''' Löscht den Datensatz
    ''' </summary>
    ''' <param name="Datenbank"></param>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' The row is removed by Nummer only. The same zero-to-False conversion applies, so
        ' deleting a number that is not in the table returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempumsatzland WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing is turned into an empty string before escaping, so a missing value is stored as ''.
    ''' Callers add the surrounding quotes themselves.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Wert, String.Empty))
    End Function

    ''' <summary>
    ''' The invariant culture always uses a decimal point. For example, 1234.5 becomes "1234.5"
    ''' instead of the German "1234,5", whose comma would split one value into two inside the VALUES
    ''' and SET lists.
    ''' </summary>
    Private Shared Function SqlZahl(ByVal Wert As Double) As String
        Return Wert.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "#Events"


#End Region

End Class
