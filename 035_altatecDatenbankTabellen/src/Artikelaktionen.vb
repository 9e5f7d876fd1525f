Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Datenbank.Tabellen.Artikelaktionen
Imports altatec.Database
Imports altatec.Options
Imports altatec.Globals

''' <summary>
''' Maps rows of the MySQL table artikelaktionen onto change-notifying objects and writes them back.
''' Each column has a backing field and a property whose setter raises NotifyPropertyChanged.
''' Getartikelaktionen builds a SELECT, creates one object per row with the parameterless
''' constructor, fills only the requested columns and tags each object with the Database it came
''' from. Update chooses between INSERT and UPDATE by asking existsRecord about the current Nummer,
''' and Delete removes by Nummer. All three build SQL text themselves and hand it to the static
''' altatec.Database.MySql helpers.
''' </summary>
Public Class artikelaktionen
    Inherits EntitieBase

    ''' <summary>
    ''' Used by Getartikelaktionen for every row read, so a fresh record starts with Nummer = -1 and
    ''' default values for every column not selected.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no property change notifications are raised during
    ''' construction; the parameter order follows the column order that the "*" branch of
    ''' Getartikelaktionen reads by ordinal.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal betreff As String, ByVal interneartikelnummer As Long, ByVal aktionvon As Date, ByVal aktionbis As Date, ByVal preiskundenart1 As Double, ByVal preiskundenart2 As Double, ByVal preiskundenart3 As Double, ByVal preiskundenart4 As Double, ByVal preiskundenart5 As Double, ByVal preiskundenart6 As Double, ByVal tstamp As Date)
        _Nummer = nummer
        _Betreff = betreff
        _InterneArtikelNummer = interneartikelnummer
        _AktionVon = aktionvon
        _AktionBis = aktionbis
        _PreisKundenart1 = preiskundenart1
        _PreisKundenart2 = preiskundenart2
        _PreisKundenart3 = preiskundenart3
        _PreisKundenart4 = preiskundenart4
        _PreisKundenart5 = preiskundenart5
        _PreisKundenart6 = preiskundenart6
        _TStamp = tstamp
    End Sub

#Region "Entitydef"

    ''' <summary>
    ''' -1 marks a record without a number: when Update inserts, it replaces -1 with a ZählerID
    ''' value, and Update's WHERE and Delete both match on this value.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' RecordID - Datenbankfeld Nummer
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    ''' <summary>
    ''' May stay Nothing when the column is NULL or not selected; Update then writes it as an empty
    ''' string.
    ''' </summary>
    Private _Betreff As String
    ''' <summary>
    ''' Betreff - Datenbankfeld Betreff
    ''' </summary>
    Public Property Betreff As String
        Get
            Return _Betreff
        End Get
        Set(value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property


    Private _InterneArtikelNummer As Long
    ''' <summary>
    ''' Artikelnummer - Datenbankfeld InterneArtikelNummer
    ''' </summary>
    Public Property InterneArtikelNummer As Long
        Get
            Return _InterneArtikelNummer
        End Get
        Set(value As Long)
            _InterneArtikelNummer = value
            NotifyPropertyChanged("InterneArtikelNummer")
        End Set
    End Property


    ''' <summary>
    ''' Update writes this and AktionBis as 'yyyy-MM-dd HH:mm:ss' with invariant culture; unread
    ''' values stay at Date's default (01.01.0001 00:00:00).
    ''' </summary>
    Private _AktionVon As Date
    ''' <summary>
    ''' AktionVon - Datenbankfeld AktionVon
    ''' </summary>
    Public Property AktionVon As Date
        Get
            Return _AktionVon
        End Get
        Set(value As Date)
            _AktionVon = value
            NotifyPropertyChanged("AktionVon")
        End Set
    End Property


    Private _AktionBis As Date
    ''' <summary>
    ''' AktionBis - Datenbankfeld AktionBis
    ''' </summary>
    Public Property AktionBis As Date
        Get
            Return _AktionBis
        End Get
        Set(value As Date)
            _AktionBis = value
            NotifyPropertyChanged("AktionBis")
        End Set
    End Property


    'Aktionspreise
    Private _PreisKundenart1 As Double
    ''' <summary>
    ''' Aktionspreis 1 - Datenbankfeld PreisKundenart1
    ''' </summary>
    Public Property PreisKundenart1() As Double
        Get
            Return _PreisKundenart1
        End Get
        Set(value As Double)
            _PreisKundenart1 = value
            NotifyPropertyChanged("PreisKundenart1")
        End Set
    End Property

    Private _PreisKundenart2 As Double
    ''' <summary>
    ''' Aktionspreis 2 - Datenbankfeld PreisKundenart2
    ''' </summary>
    Public Property PreisKundenart2() As Double
        Get
            Return _PreisKundenart2
        End Get
        Set(value As Double)
            _PreisKundenart2 = value
            NotifyPropertyChanged("PreisKundenart2")
        End Set
    End Property

    Private _PreisKundenart3 As Double
    ''' <summary>
    ''' Aktionspreis 3 - Datenbankfeld PreisKundenart3
    ''' </summary>
    Public Property PreisKundenart3() As Double
        Get
            Return _PreisKundenart3
        End Get
        Set(value As Double)
            _PreisKundenart3 = value
            NotifyPropertyChanged("PreisKundenart3")
        End Set
    End Property

    Private _PreisKundenart4 As Double
    ''' <summary>
    ''' Aktionspreis 4 - Datenbankfeld PreisKundenart4
    ''' </summary>
    Public Property PreisKundenart4() As Double
        Get
            Return _PreisKundenart4
        End Get
        Set(value As Double)
            _PreisKundenart4 = value
            NotifyPropertyChanged("PreisKundenart4")
        End Set
    End Property

    Private _PreisKundenart5 As Double
    ''' <summary>
    ''' Aktionspreis 5 - Datenbankfeld PreisKundenart5
    ''' </summary>
    Public Property PreisKundenart5() As Double
        Get
            Return _PreisKundenart5
        End Get
        Set(value As Double)
            _PreisKundenart5 = value
            NotifyPropertyChanged("PreisKundenart5")
        End Set
    End Property

    Private _PreisKundenart6 As Double
    ''' <summary>
    ''' Aktionspreis 6 - Datenbankfeld PreisKundenart6
    ''' </summary>
    Public Property PreisKundenart6() As Double
        Get
            Return _PreisKundenart6
        End Get
        Set(value As Double)
            _PreisKundenart6 = value
            NotifyPropertyChanged("PreisKundenart6")
        End Set
    End Property

    ''' <summary>
    ''' Filled only when reading; neither the INSERT nor the UPDATE statement in Update includes
    ''' this column.
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' TimeStamp - Datenbankfeld TStamp
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region 'Entitydef 

    ''' <summary>
    ''' Artikelaktionen Datensätze in ObservableCollection(of artikelaktionen). Die Datensätze werden über WhereBedingung eingeschränkt. Die Spaltenwerte werden über sFelder angegeben. Gibt Fields in sFields an, die abgefragt werden sollen z.B. "Nummer,TStamp". Wenn sFelder = "*" wird sämtliche Fields abgefragt.  
    ''' </summary>
    ''' <param name="sFelder">Name der Fields/Spalten  ("*" oder zB. "Nummer,TStamp") </param>
    ''' <param name="WhereBediengung">Query-String</param>
    ''' <returns>ObservableCollection(of artikelaktionen)</returns>
    ''' <remarks></remarks>
    Public Function Getartikelaktionen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of artikelaktionen)
        ' Returned empty, not Nothing, when the query yields no rows.
        Dim result As New ObservableCollection(Of artikelaktionen)
        altatecClient.Init(Nothing)

        Dim sqlQuery As String = String.Empty
        ' Upper-casing before Replace strips the table prefix in any letter case, e.g.
        ' "artikelaktionen.Nummer, TStamp" becomes {"NUMMER", " TSTAMP"}; the leading blank is
        ' removed later by f.Trim. The SELECT below still uses the caller's original sFelder text.
        Dim sfeldArray() As String = Split(sFelder.ToUpper.Replace("ARTIKELAKTIONEN.", ""), ",")

        ' In VB, a Nothing string compares equal to String.Empty here, so both give a query
        ' without WHERE; any other WhereBediengung is inserted verbatim and must already be valid
        ' SQL for this table.
        If WhereBediengung = String.Empty Then
            sqlQuery = String.Format("SELECT {0} FROM artikelaktionen;", sFelder)
        Else
            sqlQuery = String.Format("SELECT {0} FROM artikelaktionen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, even if a conversion
        ' below throws.
        Using dc As DisposableContainer = altatec.Database.MySql.GetContainer(sqlQuery, Datenbank)
            If dc.Reader.HasRows Then
                While dc.Reader.Read
                    Dim record As New artikelaktionen
                    ' Only the exact string "*" takes this branch. IsDBNull is checked by ordinal
                    ' 0 to 11, so the table's physical column order must match the listed fields,
                    ' while the values themselves are fetched by name.
                    If sFelder = "*" Then
                        If Not dc.Reader.IsDBNull(0) Then record.Nummer = CType(dc.Reader("Nummer"), Long)
                        If Not dc.Reader.IsDBNull(1) Then record.Betreff = dc.Reader("Betreff").ToString
                        If Not dc.Reader.IsDBNull(2) Then record.InterneArtikelNummer = CType(dc.Reader("InterneArtikelNummer"), Long)
                        If Not dc.Reader.IsDBNull(3) Then record.AktionVon = dc.Reader.GetDateTime("AktionVon")
                        If Not dc.Reader.IsDBNull(4) Then record.AktionBis = dc.Reader.GetDateTime("AktionBis")
                        If Not dc.Reader.IsDBNull(5) Then record.PreisKundenart1 = CType(dc.Reader("PreisKundenart1"), Double)
                        If Not dc.Reader.IsDBNull(6) Then record.PreisKundenart2 = CType(dc.Reader("PreisKundenart2"), Double)
                        If Not dc.Reader.IsDBNull(7) Then record.PreisKundenart3 = CType(dc.Reader("PreisKundenart3"), Double)
                        If Not dc.Reader.IsDBNull(8) Then record.PreisKundenart4 = CType(dc.Reader("PreisKundenart4"), Double)
                        If Not dc.Reader.IsDBNull(9) Then record.PreisKundenart5 = CType(dc.Reader("PreisKundenart5"), Double)
                        If Not dc.Reader.IsDBNull(10) Then record.PreisKundenart6 = CType(dc.Reader("PreisKundenart6"), Double)
                        If Not dc.Reader.IsDBNull(11) Then record.TStamp = dc.Reader.GetDateTime("TStamp")
                    Else
                        ' Names that match no Case are skipped silently, and fields not listed
                        ' keep their defaults (Nummer -1). A listed name that is missing from the
                        ' result set makes GetOrdinal throw. For "Nummer,TStamp", only Nummer and
                        ' TStamp are filled.
                        For Each f As String In sfeldArray
                            Select Case f.Trim
                                Case "NUMMER" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then record.Nummer = CType(dc.Reader("Nummer"), Long)
                                Case "BETREFF" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betreff")) Then record.Betreff = dc.Reader("Betreff").ToString
                                Case "INTERNEARTIKELNUMMER" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("InterneArtikelNummer")) Then record.InterneArtikelNummer = CType(dc.Reader("InterneArtikelNummer"), Long)
                                Case "AKTIONVON" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("AktionVon")) Then record.AktionVon = dc.Reader.GetDateTime("AktionVon")
                                Case "AKTIONBIS" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("AktionBis")) Then record.AktionBis = dc.Reader.GetDateTime("AktionBis")
                                Case "PREISKUNDENART1" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PreisKundenart1")) Then record.PreisKundenart1 = CType(dc.Reader("PreisKundenart1"), Double)
                                Case "PREISKUNDENART2" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PreisKundenart2")) Then record.PreisKundenart2 = CType(dc.Reader("PreisKundenart2"), Double)
                                Case "PREISKUNDENART3" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PreisKundenart3")) Then record.PreisKundenart3 = CType(dc.Reader("PreisKundenart3"), Double)
                                Case "PREISKUNDENART4" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PreisKundenart4")) Then record.PreisKundenart4 = CType(dc.Reader("PreisKundenart4"), Double)
                                Case "PREISKUNDENART5" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PreisKundenart5")) Then record.PreisKundenart5 = CType(dc.Reader("PreisKundenart5"), Double)
                                Case "PREISKUNDENART6" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PreisKundenart6")) Then record.PreisKundenart6 = CType(dc.Reader("PreisKundenart6"), Double)
                                Case "TSTAMP" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then record.TStamp = dc.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each record carries the Database it was read from, for later calls on that
                    ' record.
                    record.Database = Datenbank
                    result.Add(record)
                End While
            End If
        End Using
        Return result
    End Function


    ''' <summary>
    ''' Datensatz in der Datenbank über artikelaktionen.Nummer aktualisieren oder wahlweise anlegen wenn nicht vorhanden. 
    ''' </summary>
    ''' <param name="AnlegenWennNeu">True = Datensatz in der Datenbank anlegen wenn nicht vorhanden</param>
    ''' <param name="Datenbank">Database</param>
    ''' <returns>True - wenn erfolgreich.</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' existsRecord is asked whether a row with the current Nummer exists; with Nummer still at
        ' -1, this normally finds nothing, which leads to the insert path when AnlegenWennNeu is
        ' True.
        Dim exRec As Boolean = altatec.Database.MySql.existsRecord("artikelaktionen", "Nummer", Nummer, Datenbank)
        Dim SqlQuery As String = String.Empty
        ' Betreff is the only text column and is escaped with MySqlHelper.EscapeString before
        ' being placed between quotes; Nothing is turned into an empty string first.
        Dim BetreffSql As String = Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Betreff, String.Empty))
        ' INSERT only when the row is absent and creation is allowed. Every other case, including
        ' an absent row with AnlegenWennNeu False, builds the UPDATE, which then matches no row.
        If Not exRec And AnlegenWennNeu Then
            ' A caller-chosen Nummer other than -1 is inserted as given. Otherwise ZählerID
            ' supplies the number, using a new default Database when Datenbank is Nothing, and
            ' setting Nummer through the property raises its notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelaktionen")
            ' Doubles use invariant culture so that, for example, 12.5 becomes "12.5" rather than
            ' "12,5" under a German culture, which would split into two SQL values. TStamp is not
            ' in the column list.
            SqlQuery = "INSERT INTO artikelaktionen(" _
            & "Nummer, " _
            & "Betreff, " _
            & "InterneArtikelNummer, " _
            & "AktionVon, " _
            & "AktionBis, " _
            & "PreisKundenart1, " _
            & "PreisKundenart2, " _
            & "PreisKundenart3, " _
            & "PreisKundenart4, " _
            & "PreisKundenart5, " _
            & "PreisKundenart6" _
            & ") VALUES (" _
            & Nummer & ", " _
            & "'" & BetreffSql & "', " _
            & InterneArtikelNummer & ", " _
            & "'" & AktionVon.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " _
            & "'" & AktionBis.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " _
            & PreisKundenart1.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & PreisKundenart2.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & PreisKundenart3.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & PreisKundenart4.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & PreisKundenart5.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & PreisKundenart6.ToString(System.Globalization.CultureInfo.InvariantCulture) _
        & ");"
        Else
            ' Nummer appears both in SET and in WHERE with the same value, so this statement never
            ' renumbers a row.
            SqlQuery = "UPDATE artikelaktionen SET " _
            & "Nummer = " & Nummer & ", " _
            & "Betreff = '" & BetreffSql & "', " _
            & "InterneArtikelNummer = " & InterneArtikelNummer & ", " _
            & "AktionVon = '" & AktionVon.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " _
            & "AktionBis = '" & AktionBis.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " _
            & "PreisKundenart1 = " & PreisKundenart1.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & "PreisKundenart2 = " & PreisKundenart2.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & "PreisKundenart3 = " & PreisKundenart3.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & "PreisKundenart4 = " & PreisKundenart4.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & "PreisKundenart5 = " & PreisKundenart5.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
            & "PreisKundenart6 = " & PreisKundenart6.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " _
            & "WHERE " _
            & "Nummer = " & Nummer _
        & ";"
        End If
        ' The result is whatever ExecuteNonQuery returns for the built statement; this method adds
        ' no check of its own.
        Return altatec.Database.MySql.ExecuteNonQuery(SqlQuery, Datenbank)
    End Function


    ''' <summary>
    ''' Löscht den Datensatz mit der Spalte 'Nummer = self.Nummer'
    ''' </summary>
    ''' <param name="Datenbank">Database</param>
    ''' <returns>True - if succeeded.</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes every row whose Nummer equals the current value; a record still at -1 targets
        ' Nummer = -1.
        Dim q As String = "DELETE FROM artikelaktionen WHERE Nummer = " & Nummer
        Return altatec.Database.MySql.ExecuteNonQuery(q, Datenbank)
    End Function


End Class
