Option Strict On
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports altatec.MVVM


''' <summary>
''' A row of the multishop table held as fourteen properties, one per column, each raising a change
''' notification when set, together with methods that load rows, write this row and delete it by
''' Nummer.
''' </summary>
Public Class multishop
    Inherits EntitieBase

#Region "Konstrukor"

    ''' <summary>
    ''' Leaves Nummer at -1, which Update treats as having no number yet and replaces with a counter
    ''' value before inserting.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills the backing fields directly, so unlike the property setters this raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, _
                   ByVal tabellenid As Int64, _
                   ByVal tabellenname As String, _
                   ByVal shop1 As Int32, _
                   ByVal shop2 As Int32, _
                   ByVal shop3 As Int32, _
                   ByVal shop4 As Int32, _
                   ByVal shop5 As Int32, _
                   ByVal shop6 As Int32, _
                   ByVal shop7 As Int32, _
                   ByVal shop8 As Int32, _
                   ByVal shop9 As Int32, _
                   ByVal shop10 As Int32, _
                   ByVal timestamp As Date)

        _Nummer = nummer
        _TabellenID = tabellenid
        _TabellenName = tabellenname
        _Shop1 = shop1
        _Shop2 = shop2
        _Shop3 = shop3
        _Shop4 = shop4
        _Shop5 = shop5
        _Shop6 = shop6
        _Shop7 = shop7
        _Shop8 = shop8
        _Shop9 = shop9
        _Shop10 = shop10
        _TimeStamp = timestamp

    End Sub

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' -1 marks a record that has no number yet; Update asks ZählerID for a number only while
    ''' Nummer still holds this value.
    ''' </summary>
    Dim _Nummer As Int64 = -1
    Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Dim _TabellenID As Int64
    Property TabellenID As Int64
        Get
            Return _TabellenID
        End Get
        Set(value As Int64)
            _TabellenID = value
            NotifyPropertyChanged("TabellenID")
        End Set
    End Property

    Dim _TabellenName As String
    Property TabellenName As String
        Get
            Return _TabellenName
        End Get
        Set(value As String)
            _TabellenName = value
            NotifyPropertyChanged("TabellenName")
        End Set
    End Property

    ''' <summary>
    ''' Shop1 to Shop10 map to the columns of the same name as Int32 values; CType on the reader's
    ''' Object value converts other numeric types and throws if the value does not fit in Int32.
    ''' </summary>
    Dim _Shop1 As Int32
    Property Shop1 As Int32
        Get
            Return _Shop1
        End Get
        Set(value As Int32)
            _Shop1 = value
            NotifyPropertyChanged("Shop1")
        End Set
    End Property

    Dim _Shop2 As Int32
    Property Shop2 As Int32
        Get
            Return _Shop2
        End Get
        Set(value As Int32)
            _Shop2 = value
            NotifyPropertyChanged("Shop2")
        End Set
    End Property

    Dim _Shop3 As Int32
    Property Shop3 As Int32
        Get
            Return _Shop3
        End Get
        Set(value As Int32)
            _Shop3 = value
            NotifyPropertyChanged("Shop3")
        End Set
    End Property

    Dim _Shop4 As Int32
    Property Shop4 As Int32
        Get
            Return _Shop4
        End Get
        Set(value As Int32)
            _Shop4 = value
            NotifyPropertyChanged("Shop4")
        End Set
    End Property

    Dim _Shop5 As Int32
    Property Shop5 As Int32
        Get
            Return _Shop5
        End Get
        Set(value As Int32)
            _Shop5 = value
            NotifyPropertyChanged("Shop5")
        End Set
    End Property

    Dim _Shop6 As Int32
    Property Shop6 As Int32
        Get
            Return _Shop6
        End Get
        Set(value As Int32)
            _Shop6 = value
            NotifyPropertyChanged("Shop6")
        End Set
    End Property

    Dim _Shop7 As Int32
    Property Shop7 As Int32
        Get
            Return _Shop7
        End Get
        Set(value As Int32)
            _Shop7 = value
            NotifyPropertyChanged("Shop7")
        End Set
    End Property

    Dim _Shop8 As Int32
    Property Shop8 As Int32
        Get
            Return _Shop8
        End Get
        Set(value As Int32)
            _Shop8 = value
            NotifyPropertyChanged("Shop8")
        End Set
    End Property

    Dim _Shop9 As Int32
    Property Shop9 As Int32
        Get
            Return _Shop9
        End Get
        Set(value As Int32)
            _Shop9 = value
            NotifyPropertyChanged("Shop9")
        End Set
    End Property

    Dim _Shop10 As Int32
    Property Shop10 As Int32
        Get
            Return _Shop10
        End Get
        Set(value As Int32)
            _Shop10 = value
            NotifyPropertyChanged("Shop10")
        End Set
    End Property

    ''' <summary>
    ''' Read with GetDateTime and written through SqlDatum inside single quotes.
    ''' </summary>
    Dim _TimeStamp As Date
    Property TimeStamp As Date
        Get
            Return _TimeStamp
        End Get
        Set(value As Date)
            _TimeStamp = value
            NotifyPropertyChanged("TimeStamp")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Runs a SELECT on multishop and returns one new object per row, each tied to the given
    ''' database. sFelder is either "*" or a comma-separated column list, optionally prefixed with
    ''' "multishop."; WhereBediengung is placed after WHERE exactly as given, and an empty string
    ''' means no WHERE clause. The values of the instance this is called on are neither used nor
    ''' changed.
    ''' </summary>
    Function Getmultishop(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of multishop)

        ' Returned unchanged when the query yields no rows, so callers receive an empty collection
        ' rather than Nothing.
        Dim OCResult As New ObservableCollection(Of multishop)()
        altatecClient.Init(Nothing)

        Dim Abfrage As String = String.Empty

        ' Normalises the field list for matching below. Upper-casing comes before the replace, so
        ' any case of the prefix is removed. For example, "multishop.Nummer, Shop3" becomes
        ' "NUMMER" and " SHOP3", and Trim later turns these into the Case labels. The SQL itself
        ' still uses sFelder unchanged.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("MULTISHOP.", ""), ",")

        ' Only the exact string "*" selects the all-columns branch. The comparison is case- and
        ' whitespace-sensitive, so " * " goes to the else branch and matches no Case label.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Abfrage = "SELECT * FROM multishop;"
            Else
                Abfrage = String.Format("SELECT * FROM multishop WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Abfrage = String.Format("SELECT {0} FROM multishop;", sFelder)
            Else
                Abfrage = String.Format("SELECT {0} FROM multishop WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment replaces the text chosen above in every case; when sFelder is "*", it
        ' produces the same SELECT * statement.
        If WhereBediengung = String.Empty Then
            Abfrage = String.Format("SELECT {0} FROM multishop;", sFelder)
        Else
            Abfrage = String.Format("SELECT {0} FROM multishop WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The container is disposed when the Using block ends, after every row has been read.
        Using Rec = altatec.Database.MySql.GetContainer(Abfrage, Datenbank)
            If Rec.Reader.HasRows Then
                Do While Rec.Reader.Read
                    Dim ClassMultishop As New multishop()

                    ' With "*", the null checks go by position 0 to 13 while the values are read
                    ' by name. This branch therefore depends on the table's columns being ordered
                    ' Nummer, TabellenID, TabellenName, Shop1 to Shop10, TimeStamp.
                    If sFelder = "*" Then

                        ' A null column leaves the property at its default: Nummer stays -1, the
                        ' Shop values 0 and TabellenName Nothing.
                        If Not Rec.Reader.IsDBNull(0) Then ClassMultishop.Nummer = CType(Rec.Reader("Nummer"), Int64)

                        If Not Rec.Reader.IsDBNull(1) Then ClassMultishop.TabellenID = CType(Rec.Reader("TabellenID"), Int64)

                        If Not Rec.Reader.IsDBNull(2) Then ClassMultishop.TabellenName = Rec.Reader("TabellenName").ToString

                        If Not Rec.Reader.IsDBNull(3) Then ClassMultishop.Shop1 = CType(Rec.Reader("Shop1"), Int32)

                        If Not Rec.Reader.IsDBNull(4) Then ClassMultishop.Shop2 = CType(Rec.Reader("Shop2"), Int32)

                        If Not Rec.Reader.IsDBNull(5) Then ClassMultishop.Shop3 = CType(Rec.Reader("Shop3"), Int32)

                        If Not Rec.Reader.IsDBNull(6) Then ClassMultishop.Shop4 = CType(Rec.Reader("Shop4"), Int32)

                        If Not Rec.Reader.IsDBNull(7) Then ClassMultishop.Shop5 = CType(Rec.Reader("Shop5"), Int32)

                        If Not Rec.Reader.IsDBNull(8) Then ClassMultishop.Shop6 = CType(Rec.Reader("Shop6"), Int32)

                        If Not Rec.Reader.IsDBNull(9) Then ClassMultishop.Shop7 = CType(Rec.Reader("Shop7"), Int32)

                        If Not Rec.Reader.IsDBNull(10) Then ClassMultishop.Shop8 = CType(Rec.Reader("Shop8"), Int32)

                        If Not Rec.Reader.IsDBNull(11) Then ClassMultishop.Shop9 = CType(Rec.Reader("Shop9"), Int32)

                        If Not Rec.Reader.IsDBNull(12) Then ClassMultishop.Shop10 = CType(Rec.Reader("Shop10"), Int32)

                        If Not Rec.Reader.IsDBNull(13) Then ClassMultishop.TimeStamp = Rec.Reader.GetDateTime("TimeStamp")

                    Else
                        ' Only listed columns are set, and names outside the Case labels are
                        ' skipped. GetOrdinal finds each column in the current result, so the
                        ' order of names in sFelder does not matter.
                        For Each sFeld As String In Felder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Nummer")) Then ClassMultishop.Nummer = CType(Rec.Reader("Nummer"), Int64)
                                Case "TABELLENID"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("TabellenID")) Then ClassMultishop.TabellenID = CType(Rec.Reader("TabellenID"), Int64)
                                Case "TABELLENNAME"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("TabellenName")) Then ClassMultishop.TabellenName = Rec.Reader("TabellenName").ToString
                                Case "SHOP1"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop1")) Then ClassMultishop.Shop1 = CType(Rec.Reader("Shop1"), Int32)
                                Case "SHOP2"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop2")) Then ClassMultishop.Shop2 = CType(Rec.Reader("Shop2"), Int32)
                                Case "SHOP3"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop3")) Then ClassMultishop.Shop3 = CType(Rec.Reader("Shop3"), Int32)
                                Case "SHOP4"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop4")) Then ClassMultishop.Shop4 = CType(Rec.Reader("Shop4"), Int32)
                                Case "SHOP5"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop5")) Then ClassMultishop.Shop5 = CType(Rec.Reader("Shop5"), Int32)
                                Case "SHOP6"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop6")) Then ClassMultishop.Shop6 = CType(Rec.Reader("Shop6"), Int32)
                                Case "SHOP7"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop7")) Then ClassMultishop.Shop7 = CType(Rec.Reader("Shop7"), Int32)
                                Case "SHOP8"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop8")) Then ClassMultishop.Shop8 = CType(Rec.Reader("Shop8"), Int32)
                                Case "SHOP9"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop9")) Then ClassMultishop.Shop9 = CType(Rec.Reader("Shop9"), Int32)
                                Case "SHOP10"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Shop10")) Then ClassMultishop.Shop10 = CType(Rec.Reader("Shop10"), Int32)
                                Case "TIMESTAMP"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("TimeStamp")) Then ClassMultishop.TimeStamp = Rec.Reader.GetDateTime("TimeStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded object keeps the database it came from.
                    ClassMultishop.Database = Datenbank
                    OCResult.Add(ClassMultishop)
                Loop
            End If
        End Using

        Return OCResult
    End Function

    ''' <summary>
    ''' Funktion zum Anlegen oder Updaten
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn True wird bei fehlendem Datensatz ein neuer Datensatz angelegt</param>
    ''' <returns>Funktionsrückgabewert zeigt die erfolgreiche Ausführung an</returns>

    Function Update(ByVal AnlegenWennNeu As Boolean, _
                              ByVal Datenbank As altatec.Database.Database) As Boolean

        ' The choice between INSERT and UPDATE depends on whether a row with the current Nummer
        ' already exists in the table.
        Dim ThisExist As Boolean = altatec.Database.MySql.existsRecord("multishop", "Nummer", Nummer, Datenbank)

        Dim szSQL As String = String.Empty

        ' Inserts only when the row is absent and AnlegenWennNeu is True. Every other case falls
        ' through to the UPDATE; for an absent row with AnlegenWennNeu False, that UPDATE matches
        ' no row.
        If Not ThisExist And AnlegenWennNeu Then
            'Das Datenobjekt wurde in der Datenbank nicht gefunden (anhand der ID) und soll angelegt werden
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("multishop")

            ' A Nummer other than -1 is inserted as it stands. A -1 has just been replaced via
            ' ZählerID, using a new Database when Datenbank is Nothing, and that assignment raised
            ' a change notification. TabellenName is escaped with MySqlHelper.EscapeString, with
            ' Nothing becoming an empty string, and numbers are concatenated as their string form.
            szSQL = "INSERT INTO multishop(Nummer, TabellenID, TabellenName, Shop1, Shop2, Shop3, Shop4, Shop5, Shop6, Shop7, Shop8, Shop9, Shop10, TimeStamp) VALUES (" & _
                         Nummer & ", " & _
                         TabellenID & ", " & _
                         "'" & MySqlHelper.EscapeString(If(TabellenName, String.Empty)) & "', " & _
                         Shop1 & ", " & _
                         Shop2 & ", " & _
                         Shop3 & ", " & _
                         Shop4 & ", " & _
                         Shop5 & ", " & _
                         Shop6 & ", " & _
                         Shop7 & ", " & _
                         Shop8 & ", " & _
                         Shop9 & ", " & _
                         Shop10 & ", " & _
                         "'" & SqlDatum(TimeStamp) & "');"
        Else
            'Der Datensatz wurde gefunden oder es soll kein Datensatz neu angelegt werden
            szSQL = "UPDATE multishop SET " & _
                         "Nummer = " & Nummer & ", " & _
                         "TabellenID = " & TabellenID & ", " & _
                         "TabellenName = " & "'" & MySqlHelper.EscapeString(If(TabellenName, String.Empty)) & "', " & _
                         "Shop1 = " & Shop1 & ", " & _
                         "Shop2 = " & Shop2 & ", " & _
                         "Shop3 = " & Shop3 & ", " & _
                         "Shop4 = " & Shop4 & ", " & _
                         "Shop5 = " & Shop5 & ", " & _
                         "Shop6 = " & Shop6 & ", " & _
                         "Shop7 = " & Shop7 & ", " & _
                         "Shop8 = " & Shop8 & ", " & _
                         "Shop9 = " & Shop9 & ", " & _
                         "Shop10 = " & Shop10 & ", " & _
                         "TimeStamp = " & "'" & SqlDatum(TimeStamp) & "'" & _
                         " WHERE Nummer = " & _
                         Nummer & ";"
        End If

        ' The result of ExecuteNonQuery is converted with CType; for a numeric result, zero gives
        ' False and any other value True.
        Return CType(altatec.Database.MySql.ExecuteNonQuery(szSQL, Datenbank), Boolean)

    End Function

    ''' <summary>
    ''' Funktion zum Löschen
    ''' </summary>
    ''' <returns>Funktionsrückgabewert zeigt die erfolgreiche Ausführung an</returns>

    Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Removes the row whose Nummer equals this object's; while Nummer is still -1, the
        ' statement targets Nummer = -1.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM multishop WHERE Nummer = " & Nummer, Datenbank), Boolean)

    End Function

#End Region

End Class
