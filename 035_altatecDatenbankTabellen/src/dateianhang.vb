Imports altatec.Database

''' <summary>
''' Holds one row of the dateianhang table. The private fields mirror the columns, and each property
''' setter raises a change notification through the base class. Getdateianhang builds new instances
''' from a query. Update and Delete write the current instance back, using Nummer as the key.
''' </summary>
Public Class dateianhang
    Inherits altatec.MVVM.EntitieBase

#Region "Variablen"
    ''' <summary>
    ''' The value -1 means no number has been assigned yet. Update checks for exactly this value and
    ''' then draws a fresh number from ZählerID before inserting, so a new object that keeps -1 gets
    ''' its key only at the first insert.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _DSNummer As Long
    ''' <summary>
    ''' The string fields start as Nothing. SqlText turns Nothing into an empty string when saving,
    ''' so an unset text is written as '' rather than NULL.
    ''' </summary>
    Private _Datei As String
    Private _Betreff As String
    Private _Anwender As String
    Private _WAS As String
    Private _Datum As DateTime
    Private _Sort As Double
    Private _DateiPfad As String
    Private _TStamp As DateTime
    Private _Kennzeichnung As String
    Private _Status As String
    Private _Kategorie As String
    Private _KorrespondenzID As Long
    Private _DruckJN As Integer
    Private _NichtSendenJN As Integer

#End Region

#Region "Propertys"
    'Deklariation
    Public Sub New()

    End Sub

    'Deklariation + Initialisierung
    Public Sub New(nummer As Long, dsnummer As Long, datei As String, betreff As String, anwender As String, was As String, datum As DateTime, sort As Double, dateipfad As String, tstamp As DateTime, kennzeichnung As String, status As String, kategorie As String, korrespondenzid As Long, druckjn As Integer, nichtsendenjn As Integer)
        ' Assigning the fields directly skips the property setters, so building an object this way
        ' raises no change notifications.
        _Nummer = nummer
        _DSNummer = dsnummer
        _Datei = datei
        _Betreff = betreff
        _Anwender = anwender
        _WAS = was
        _Datum = datum
        _Sort = sort
        _DateiPfad = dateipfad
        _TStamp = tstamp
        _Kennzeichnung = kennzeichnung
        _Status = status
        _Kategorie = kategorie
        _KorrespondenzID = korrespondenzid
        _DruckJN = druckjn
        _NichtSendenJN = nichtsendenjn
    End Sub


    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' The setter stores the value and then notifies with the property's own name. It does
            ' this even when the new value equals the old one, and the same pattern repeats for
            ' every property below.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property DSNummer As Long
        Get
            Return _DSNummer
        End Get
        Set(value As Long)
            _DSNummer = value
            NotifyPropertyChanged("DSNummer")
        End Set
    End Property
    Public Property Datei As String
        Get
            Return _Datei
        End Get
        Set(value As String)
            _Datei = value
            NotifyPropertyChanged("Datei")
        End Set
    End Property
    Public Property Betreff As String
        Get
            Return _Betreff
        End Get
        Set(value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property
    Public Property Anwender As String
        Get
            Return _Anwender
        End Get
        Set(value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property
    Public Property WAS As String
        Get
            Return _WAS
        End Get
        Set(value As String)
            _WAS = value
            NotifyPropertyChanged("WAS")
        End Set
    End Property
    Public Property Datum As DateTime
        Get
            Return _Datum
        End Get
        Set(value As DateTime)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property
    Public Property Sort As Double
        Get
            Return _Sort
        End Get
        Set(value As Double)
            _Sort = value
            NotifyPropertyChanged("Sort")
        End Set
    End Property
    Public Property DateiPfad As String
        Get
            Return _DateiPfad
        End Get
        Set(value As String)
            _DateiPfad = value
            NotifyPropertyChanged("DateiPfad")
        End Set
    End Property
    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property Kennzeichnung As String
        Get
            Return _Kennzeichnung
        End Get
        Set(value As String)
            _Kennzeichnung = value
            NotifyPropertyChanged("Kennzeichnung")
        End Set
    End Property
    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property
    Public Property Kategorie As String
        Get
            Return _Kategorie
        End Get
        Set(value As String)
            _Kategorie = value
            NotifyPropertyChanged("Kategorie")
        End Set
    End Property
    Public Property KorrespondenzID As Long
        Get
            Return _KorrespondenzID
        End Get
        Set(value As Long)
            _KorrespondenzID = value
            NotifyPropertyChanged("KorrespondenzID")
        End Set
    End Property
    Public Property DruckJN As Integer
        Get
            Return _DruckJN
        End Get
        Set(value As Integer)
            _DruckJN = value
            NotifyPropertyChanged("DruckJN")
        End Set
    End Property
    Public Property NichtSendenJN As Integer
        Get
            Return _NichtSendenJN
        End Get
        Set(value As Integer)
            _NichtSendenJN = value
            NotifyPropertyChanged("NichtSendenJN")
        End Set
    End Property
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Runs a SELECT on dateianhang and returns one new dateianhang per row. The method does not
    ''' read or change the instance it is called on. sFelder is either "*" or a comma-separated
    ''' column list, and it must not be Nothing because ToUpper is called on it. WhereBediengung is
    ''' placed into the SQL text exactly as given.
    ''' </summary>
    Public Function Getdateianhang(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of dateianhang)

        Dim liste As New ObjectModel.ObservableCollection(Of dateianhang)
        altatecClient.Init(Nothing)

        Dim sSQLCMD = String.Empty
        ' The field list is normalised so it can be matched against the upper-case Case labels
        ' further down. For example, "dateianhang.Nummer, Datei" becomes "NUMMER, DATEI", which
        ' splits into "NUMMER" and " DATEI". The leading space on the second entry is removed
        ' later by Trim.
        Dim strFeld = sFelder.ToUpper.Replace("DATEIANHANG.", "")
        Dim sFeld() = Split(strFeld, ",")
        If sFelder = "*" Then
            ' VB's = treats a Nothing string as equal to String.Empty, so passing Nothing as the
            ' condition also produces a query without WHERE.
            If WhereBediengung = String.Empty Then
                sSQLCMD = "SELECT * FROM dateianhang;"
            Else
                sSQLCMD = $"SELECT * FROM dateianhang WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQLCMD = $"SELECT {sFelder} FROM dateianhang;"
            Else
                sSQLCMD = $"SELECT {sFelder} FROM dateianhang WHERE {WhereBediengung}; "
            End If
        End If


        ' This second If rebuilds sSQLCMD from the same two inputs and replaces whatever the block
        ' above produced. For "*" the text is identical anyway, because {sFelder} inserts "*"
        ' itself. Either way, this is the command that is actually executed.
        If WhereBediengung = String.Empty Then
            sSQLCMD = $"SELECT {sFelder} FROM dateianhang;"
        Else
            sSQLCMD = $"SELECT {sFelder} FROM dateianhang WHERE {WhereBediengung}; "
        End If

        ' The Return sits inside the Using, so the container is disposed after the list is
        ' complete. When the result has no rows, HasRows is false and an empty collection is
        ' returned.
        Using cn = altatec.Database.MySql.GetContainer(sSQLCMD, Datenbank)
            If cn.Reader.HasRows Then
                Do While cn.Reader.Read

                    Dim tabelleEintrage As New dateianhang
                    'Alle Felder sind gefordert
                    If sFelder = "*" Then
                        ' In the "*" branch the NULL checks use fixed ordinals 0 to 15, but the
                        ' values are read by column name. This relies on the table's column order
                        ' matching the order of the fields here. Any column found NULL leaves that
                        ' property at its default: Nothing for text, -1 for Nummer, 0 for numbers.
                        If cn.Reader.IsDBNull(0) = False Then
                            ' The reader returns an Object, which VB converts implicitly to the
                            ' property's type, here Long.
                            tabelleEintrage.Nummer = cn.Reader("Nummer")
                        End If
                        If cn.Reader.IsDBNull(1) = False Then
                            tabelleEintrage.DSNummer = cn.Reader("DSNummer")
                        End If
                        If cn.Reader.IsDBNull(2) = False Then
                            tabelleEintrage.Datei = cn.Reader("Datei").ToString
                        End If
                        If cn.Reader.IsDBNull(3) = False Then
                            tabelleEintrage.Betreff = cn.Reader("Betreff").ToString
                        End If
                        If cn.Reader.IsDBNull(4) = False Then
                            tabelleEintrage.Anwender = cn.Reader("Anwender").ToString
                        End If
                        If cn.Reader.IsDBNull(5) = False Then
                            tabelleEintrage.WAS = cn.Reader("WAS").ToString
                        End If
                        If cn.Reader.IsDBNull(6) = False Then
                            ' Dates are read with the typed GetDateTime, whereas the other columns
                            ' go through the untyped indexer.
                            tabelleEintrage.Datum = cn.Reader.GetDateTime("Datum")
                        End If
                        If cn.Reader.IsDBNull(7) = False Then
                            tabelleEintrage.Sort = cn.Reader("Sort")
                        End If
                        If cn.Reader.IsDBNull(8) = False Then
                            tabelleEintrage.DateiPfad = cn.Reader("DateiPfad").ToString
                        End If
                        If cn.Reader.IsDBNull(9) = False Then
                            tabelleEintrage.TStamp = cn.Reader.GetDateTime("TStamp")
                        End If
                        If cn.Reader.IsDBNull(10) = False Then
                            tabelleEintrage.Kennzeichnung = cn.Reader("Kennzeichnung").ToString
                        End If
                        If cn.Reader.IsDBNull(11) = False Then
                            tabelleEintrage.Status = cn.Reader("Status").ToString
                        End If
                        If cn.Reader.IsDBNull(12) = False Then
                            tabelleEintrage.Kategorie = cn.Reader("Kategorie").ToString
                        End If
                        If cn.Reader.IsDBNull(13) = False Then
                            tabelleEintrage.KorrespondenzID = cn.Reader("KorrespondenzID")
                        End If
                        If cn.Reader.IsDBNull(14) = False Then
                            tabelleEintrage.DruckJN = cn.Reader("DruckJN")
                        End If
                        If cn.Reader.IsDBNull(15) = False Then
                            tabelleEintrage.NichtSendenJN = cn.Reader("NichtSendenJN")
                        End If
                    Else '###   Einzelfelder werden ausgelesen
                        ' Only the columns named in sFelder are copied, and names that match no
                        ' Case are skipped silently. GetOrdinal throws if a listed name is not in
                        ' the result set. If Nummer is not selected it stays -1, so calling Update
                        ' later on such an object would treat it as new and assign it a new
                        ' number.
                        For Each strFeld In sFeld
                            Select Case strFeld.Trim
                                Case "NUMMER"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Nummer")) = False Then
                                        tabelleEintrage.Nummer = cn.Reader("Nummer")
                                    End If
                                Case "DSNUMMER"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DSNummer")) = False Then
                                        tabelleEintrage.DSNummer = cn.Reader("DSNummer")
                                    End If
                                Case "DATEI"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Datei")) = False Then
                                        tabelleEintrage.Datei = cn.Reader("Datei").ToString
                                    End If
                                Case "BETREFF"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Betreff")) = False Then
                                        tabelleEintrage.Betreff = cn.Reader("Betreff").ToString
                                    End If
                                Case "ANWENDER"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Anwender")) = False Then
                                        tabelleEintrage.Anwender = cn.Reader("Anwender").ToString
                                    End If
                                Case "WAS"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("WAS")) = False Then
                                        tabelleEintrage.WAS = cn.Reader("WAS").ToString
                                    End If
                                Case "DATUM"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Datum")) = False Then
                                        tabelleEintrage.Datum = cn.Reader.GetDateTime("Datum")
                                    End If
                                Case "SORT"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Sort")) = False Then
                                        tabelleEintrage.Sort = cn.Reader("Sort")
                                    End If
                                Case "DATEIPFAD"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DateiPfad")) = False Then
                                        tabelleEintrage.DateiPfad = cn.Reader("DateiPfad").ToString
                                    End If
                                Case "TSTAMP"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("TStamp")) = False Then
                                        tabelleEintrage.TStamp = cn.Reader.GetDateTime("TStamp")
                                    End If
                                Case "KENNZEICHNUNG"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kennzeichnung")) = False Then
                                        tabelleEintrage.Kennzeichnung = cn.Reader("Kennzeichnung").ToString
                                    End If
                                Case "STATUS"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Status")) = False Then
                                        tabelleEintrage.Status = cn.Reader("Status").ToString
                                    End If
                                Case "KATEGORIE"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kategorie")) = False Then
                                        tabelleEintrage.Kategorie = cn.Reader("Kategorie").ToString
                                    End If
                                Case "KORRESPONDENZID"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("KorrespondenzID")) = False Then
                                        tabelleEintrage.KorrespondenzID = cn.Reader("KorrespondenzID")
                                    End If
                                Case "DRUCKJN"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckJN")) = False Then
                                        tabelleEintrage.DruckJN = cn.Reader("DruckJN")
                                    End If
                                Case "NICHTSENDENJN"
                                    If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("NichtSendenJN")) = False Then
                                        tabelleEintrage.NichtSendenJN = cn.Reader("NichtSendenJN")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each entry keeps the database it was read from, which lets callers pass it
                    ' on to Update or Delete.
                    tabelleEintrage.Database = Datenbank
                    liste.Add(tabelleEintrage)
                Loop
            End If
            Return liste
        End Using
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        ' Whether the row exists is decided only by the current Nummer, so the existence check has
        ' to happen before a fresh number is assigned.
        Dim bObjektexistiert = altatec.Database.MySql.existsRecord("dateianhang", "Nummer", Nummer, Datenbank)
        Dim strSqlCmd = String.Empty
        ' An INSERT is built only when the row is missing and AnlegenWennNeu is True. Every other
        ' case builds an UPDATE. For example, if the row is missing and AnlegenWennNeu is False
        ' with Nummer = 5, the statement is "UPDATE ... WHERE Nummer = 5", which changes no rows.
        If bObjektexistiert = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' If Datenbank is Nothing, a new Database instance is used just for obtaining the
                ' number. The number is assigned through the property, so it raises a Nummer
                ' change notification.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("dateianhang")
            End If
            ' The INSERT lists fifteen columns but leaves out TStamp, so this object never writes
            ' the TStamp value. Text values pass through SqlText and are wrapped in single quotes.
            ' Datum and Sort are formatted by SqlDatum and SqlZahl. The Long and Integer values
            ' are concatenated without quotes.
            strSqlCmd = "INSERT INTO dateianhang(Nummer, DSNummer, Datei, Betreff, Anwender, WAS, Datum, Sort, DateiPfad, Kennzeichnung, Status, Kategorie, KorrespondenzID, DruckJN, NichtSendenJN) VALUES (" & Nummer & ", " & DSNummer & ", '" & SqlText(Datei) & "', '" & SqlText(Betreff) & "', '" & SqlText(Anwender) & "', '" & SqlText(WAS) & "', '" & SqlDatum(Datum) & "', " & SqlZahl(Sort) & ", '" & SqlText(DateiPfad) & "', '" & SqlText(Kennzeichnung) & "', '" & SqlText(Status) & "', '" & SqlText(Kategorie) & "', " & KorrespondenzID & ", " & DruckJN & ", " & NichtSendenJN & ");"
        Else
            ' The UPDATE writes the same columns as the INSERT, again without TStamp. It sets
            ' Nummer to its own value and selects the row by that same Nummer, so the key itself
            ' cannot be changed through this statement.
            strSqlCmd = "UPDATE dateianhang SET Nummer = " & Nummer & ", DSNummer = " & DSNummer & ", Datei = '" & SqlText(Datei) & "', Betreff = '" & SqlText(Betreff) & "', Anwender = '" & SqlText(Anwender) & "', WAS = '" & SqlText(WAS) & "', Datum = '" & SqlDatum(Datum) & "', Sort = " & SqlZahl(Sort) & ", DateiPfad = '" & SqlText(DateiPfad) & "', Kennzeichnung = '" & SqlText(Kennzeichnung) & "', Status = '" & SqlText(Status) & "', Kategorie = '" & SqlText(Kategorie) & "', KorrespondenzID = " & KorrespondenzID & ", DruckJN = " & DruckJN & ", NichtSendenJN = " & NichtSendenJN & " WHERE Nummer = " & Nummer & ";"
        End If
        ' The result of ExecuteNonQuery is passed straight back to the caller, and no field of
        ' this object is changed after the statement runs.
        Return altatec.Database.MySql.ExecuteNonQuery(strSqlCmd, Datenbank)
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Deletes by the current Nummer only and leaves the object's own values untouched. For an
        ' object still at -1, the statement targets Nummer = -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM dateianhang WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Prepares a string for use between single quotes in the statements above. Nothing becomes an
    ''' empty string, and anything else is escaped by MySqlHelper.EscapeString so that quotes inside
    ''' the value do not end the literal. For example, a NULL Betreff read from the database stays
    ''' Nothing on the object and is then saved back as ''.
    ''' </summary>
    Private Shared Function SqlText(wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

#End Region

End Class
