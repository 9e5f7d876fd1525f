Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM
'''<summary>
'''Preisanfrage-Lieferanten Liste
'''</summary>
Public Class preisanfrageposlieferant
    Inherits EntitieBase


#Region "Eigenschaften"

    ''' <summary>
    ''' Stays -1 until a number is assigned. Update takes -1 as the sign to draw a new number from
    ''' ZählerID before inserting. Otherwise Update and Delete use this value as the row key.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _PreisanfrageNummer As Long
    ''' <summary>
    ''' The constructor fills this from its parameter emisnummer, and the reader accepts either a
    ''' requested field EMISNUMMER or ALTATECNUMMER for it.
    ''' </summary>
    Private _ALTATECNummer As Long
    Private _Anrede As String
    Private _Adresse As String
    Private _Email As String
    Private _Telefax As String
    ''' <summary>
    ''' Kept as text, so Update writes it in quotes like the other strings, not as a date value.
    ''' </summary>
    Private _AngelegtAm As String
    Private _AngelegtVon As String
    ''' <summary>
    ''' The reader fills this, but it is not in the column lists of Update, so a value changed on
    ''' the object is never written back by Update.
    ''' </summary>
    Private _TStamp As DateTime
    Private _BestellKopfNummer As Long
    Private _BestellPOSNummer As Long
    Private _Telefon As String
    Private _ASPNummer As Long
#End Region

#Region "Initialisiern"
    'Parameterloser Konstruktor
    Public Sub New()

    End Sub
    'Konstruktor mit den Eigenschaften der Tabelle
    Public Sub New(nummer As Long, _
              preisanfragenummer As Long, _
              emisnummer As Long, _
              anrede As String, _
              adresse As String, _
              email As String, _
              telefax As String, _
              angelegtam As String, _
              angelegtvon As String, _
              tstamp As DateTime, _
              bestellkopfnummer As Long, _
              bestellposnummer As Long, _
              telefon As String, _
              aspnummer As Long)
        ' Fields are set directly, not through the properties, so building an object this way
        ' raises no property change notifications. Note that the parameter emisnummer lands in
        ' _ALTATECNummer.
        _Nummer = nummer
        _PreisanfrageNummer = preisanfragenummer
        _ALTATECNummer = emisnummer
        _Anrede = anrede
        _Adresse = adresse
        _Email = email
        _Telefax = telefax
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _TStamp = tstamp
        _BestellKopfNummer = bestellkopfnummer
        _BestellPOSNummer = bestellposnummer
        _Telefon = telefon
        _ASPNummer = aspnummer
    End Sub

#End Region

#Region "Eigenschaften Öffentlich"

    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' Every setter notifies with its own property name, even when the new value equals the
            ' old one. Because the reader assigns through these setters, loading a row raises one
            ' notification for each non-null column it fills.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property PreisanfrageNummer As Long
        Get
            Return _PreisanfrageNummer
        End Get
        Set(value As Long)
            _PreisanfrageNummer = value
            NotifyPropertyChanged("PreisanfrageNummer")
        End Set
    End Property

    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property Anrede As String
        Get
            Return _Anrede
        End Get
        Set(value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property

    Public Property Adresse As String
        Get
            Return _Adresse
        End Get
        Set(value As String)
            _Adresse = value
            NotifyPropertyChanged("Adresse")
        End Set
    End Property

    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
            NotifyPropertyChanged("Email")
        End Set
    End Property

    Public Property Telefax As String
        Get
            Return _Telefax
        End Get
        Set(value As String)
            _Telefax = value
            NotifyPropertyChanged("Telefax")
        End Set
    End Property

    Public Property AngelegtAm As String
        Get
            Return _AngelegtAm
        End Get
        Set(value As String)
            _AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    Public Property AngelegtVon As String
        Get
            Return _AngelegtVon
        End Get
        Set(value As String)
            _AngelegtVon = value
            NotifyPropertyChanged("AngelegtVon")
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

    Public Property BestellKopfNummer As Long
        Get
            Return _BestellKopfNummer
        End Get
        Set(value As Long)
            _BestellKopfNummer = value
            NotifyPropertyChanged("BestellKopfNummer")
        End Set
    End Property

    Public Property BestellPOSNummer As Long
        Get
            Return _BestellPOSNummer
        End Get
        Set(value As Long)
            _BestellPOSNummer = value
            NotifyPropertyChanged("BestellPOSNummer")
        End Set
    End Property

    Public Property Telefon As String
        Get
            Return _Telefon
        End Get
        Set(value As String)
            _Telefon = value
            NotifyPropertyChanged("Telefon")
        End Set
    End Property

    Public Property ASPNummer As Long
        Get
            Return _ASPNummer
        End Get
        Set(value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    '''  Holt alle Datenbankeinträge und gibt sie als Objekte in einer Liste zurück
    ''' </summary>
    ''' <returns>Liste mit preisanfrageposlieferant-Objekten</returns>
    Public Function Getpreisanfrageposlieferant(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of preisanfrageposlieferant)

        'Liste zum Zurückgeben der ermittelten Einträge als preisanfrageposlieferant-Objekte
        Dim ergList As ObservableCollection(Of preisanfrageposlieferant) = New ObservableCollection(Of preisanfrageposlieferant)

        altatecClient.Init()

        'SQL-Statement zum Lesen der Felder
        Dim SQL_SELC As String = String.Empty
        ' Only the per-field branch uses this list. Example: sFelder
        ' "preisanfrageposlieferant.Nummer, Email" is upper-cased to
        ' "PREISANFRAGEPOSLIEFERANT.NUMMER, EMAIL", the prefix is removed to give "NUMMER, EMAIL",
        ' and the split on commas gives "NUMMER" and " EMAIL", which are trimmed later. A sFelder
        ' of Nothing fails here on ToUpper.
        Dim CurrentFields As String() = Split(sFelder.ToUpper.Replace("PREISANFRAGEPOSLIEFERANT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL_SELC = "SELECT * FROM preisanfrageposlieferant;"
            Else
                SQL_SELC = String.Format("SELECT * FROM preisanfrageposlieferant WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL_SELC = String.Format("SELECT {0} FROM preisanfrageposlieferant;", sFelder)
            Else
                SQL_SELC = String.Format("SELECT {0} FROM preisanfrageposlieferant WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The statement built here replaces the one chosen above in every case. For sFelder "*" it
        ' gives the same text, e.g. "SELECT * FROM preisanfrageposlieferant;". Under VB string
        ' comparison a WhereBediengung of Nothing equals String.Empty, so it also takes the branch
        ' without WHERE.
        If WhereBediengung = String.Empty Then
            SQL_SELC = String.Format("SELECT {0} FROM preisanfrageposlieferant;", sFelder)
        Else
            ' WhereBediengung is placed as it stands after WHERE, so it must be a complete MySQL
            ' condition. sFelder goes into the select list unchanged, keeping any table prefix and
            ' its original case.
            SQL_SELC = String.Format("SELECT {0} FROM preisanfrageposlieferant WHERE {1}; ", sFelder, WhereBediengung)
        End If


        ' Using disposes the container once all rows are read, or when an exception leaves the
        ' block.
        Using DBC As DisposableContainer = altatec.Database.MySql.GetContainer(SQL_SELC, Datenbank)
            ' When the query yields no rows, the loop is skipped and an empty collection, not
            ' Nothing, is returned.
            If DBC.Reader.HasRows = True Then
                While DBC.Reader.Read
                    ' A new object for each row, so the defaults (Nummer -1, other numbers 0,
                    ' strings Nothing) remain for every column that is null or was not requested.
                    Dim preisanfrageposlieferant As preisanfrageposlieferant = New preisanfrageposlieferant()


                    ' With "*" the null tests use column positions 0 to 13 while the values are
                    ' read by name. The table's column order must therefore match the order
                    ' written here, or the null test checks a different column than the one read.
                    If sFelder = "*" Then
                        If Not DBC.Reader.IsDBNull(0) Then
                            ' The Object returned by the reader is converted to Long implicitly on
                            ' assignment.
                            preisanfrageposlieferant.Nummer = DBC.Reader.Item("Nummer")
                        End If
                        If Not DBC.Reader.IsDBNull(1) Then
                            preisanfrageposlieferant.PreisanfrageNummer = DBC.Reader.Item("PreisanfrageNummer")
                        End If
                        If Not DBC.Reader.IsDBNull(2) Then
                            preisanfrageposlieferant.ALTATECNummer = DBC.Reader.Item("ALTATECNummer")
                        End If
                        If Not DBC.Reader.IsDBNull(3) Then
                            preisanfrageposlieferant.Anrede = DBC.Reader.Item("Anrede").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(4) Then
                            preisanfrageposlieferant.Adresse = DBC.Reader.Item("Adresse").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(5) Then
                            preisanfrageposlieferant.Email = DBC.Reader.Item("Email").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(6) Then
                            preisanfrageposlieferant.Telefax = DBC.Reader.Item("Telefax").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(7) Then
                            preisanfrageposlieferant.AngelegtAm = DBC.Reader.Item("AngelegtAm").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(8) Then
                            preisanfrageposlieferant.AngelegtVon = DBC.Reader.Item("AngelegtVon").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(9) Then
                            preisanfrageposlieferant.TStamp = DBC.Reader.GetDateTime("TStamp")
                        End If
                        If Not DBC.Reader.IsDBNull(10) Then
                            preisanfrageposlieferant.BestellKopfNummer = DBC.Reader.Item("BestellKopfNummer")
                        End If
                        If Not DBC.Reader.IsDBNull(11) Then
                            preisanfrageposlieferant.BestellPOSNummer = DBC.Reader.Item("BestellPOSNummer")
                        End If
                        If Not DBC.Reader.IsDBNull(12) Then
                            preisanfrageposlieferant.Telefon = DBC.Reader.Item("Telefon").ToString()
                        End If
                        If Not DBC.Reader.IsDBNull(13) Then
                            preisanfrageposlieferant.ASPNummer = DBC.Reader.Item("ASPNummer")
                        End If

                    Else
                        ' Only names that match a Case are read. An unknown name, an alias or an
                        ' expression is passed over without error and leaves its property at the
                        ' default.
                        For Each field As String In CurrentFields

                            Select Case field.Trim

                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name, so each requested field
                                    ' must appear in the result under exactly this column name.
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Nummer")) Then
                                        preisanfrageposlieferant.Nummer = DBC.Reader.Item("Nummer")
                                    End If

                                Case "PREISANFRAGENUMMER"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("PreisanfrageNummer")) Then
                                        preisanfrageposlieferant.PreisanfrageNummer = DBC.Reader.Item("PreisanfrageNummer")
                                    End If

                                ' Both spellings read the result column named ALTATECNummer, so a
                                ' column of that name must be in the result whichever spelling was
                                ' requested.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("ALTATECNummer")) Then
                                        preisanfrageposlieferant.ALTATECNummer = DBC.Reader.Item("ALTATECNummer")
                                    End If

                                Case "ANREDE"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Anrede")) Then
                                        preisanfrageposlieferant.Anrede = DBC.Reader.Item("Anrede").ToString()
                                    End If

                                Case "ADRESSE"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Adresse")) Then
                                        preisanfrageposlieferant.Adresse = DBC.Reader.Item("Adresse").ToString()
                                    End If

                                Case "EMAIL"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Email")) Then
                                        preisanfrageposlieferant.Email = DBC.Reader.Item("Email").ToString()
                                    End If

                                Case "TELEFAX"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Telefax")) Then
                                        preisanfrageposlieferant.Telefax = DBC.Reader.Item("Telefax").ToString()
                                    End If

                                Case "ANGELEGTAM"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("AngelegtAm")) Then
                                        preisanfrageposlieferant.AngelegtAm = DBC.Reader.Item("AngelegtAm").ToString()
                                    End If

                                Case "ANGELEGTVON"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("AngelegtVon")) Then
                                        preisanfrageposlieferant.AngelegtVon = DBC.Reader.Item("AngelegtVon").ToString()
                                    End If

                                Case "TSTAMP"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("TStamp")) Then
                                        preisanfrageposlieferant.TStamp = DBC.Reader.GetDateTime("TStamp")
                                    End If

                                Case "BESTELLKOPFNUMMER"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("BestellKopfNummer")) Then
                                        preisanfrageposlieferant.BestellKopfNummer = DBC.Reader.Item("BestellKopfNummer")
                                    End If

                                Case "BESTELLPOSNUMMER"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("BestellPOSNummer")) Then
                                        preisanfrageposlieferant.BestellPOSNummer = DBC.Reader.Item("BestellPOSNummer")
                                    End If

                                Case "TELEFON"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Telefon")) Then
                                        preisanfrageposlieferant.Telefon = DBC.Reader.Item("Telefon").ToString()
                                    End If

                                Case "ASPNUMMER"
                                    If Not DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("ASPNummer")) Then
                                        preisanfrageposlieferant.ASPNummer = DBC.Reader.Item("ASPNummer")
                                    End If

                            End Select

                        Next
                    End If


                    ' Each object gets the Datenbank passed to this call through its Database
                    ' property.
                    preisanfrageposlieferant.Database = Datenbank

                    'preisanfrageposlieferant-Objekt zu Liste hinzufügen
                    ergList.Add(preisanfrageposlieferant)
                End While
            End If
        End Using

        ' Rows keep the order in which the reader delivers them. No ORDER BY is added here, so any
        ' ordering must come from the text passed in WhereBediengung.
        Return ergList

    End Function

    ''' <summary>
    '''  Speichert Eigenschaften des Objektes in die Datenbank. Wenn AnlegenWennNeu gleich true ist, wird ermittelt, ob dieser Datensatz bereits existiert. 
    '''  Wenn er nicht existiert, wird er neu angelegt. Existiert er, werden die Felder übertragen (Update). Wenn AnlegenWennNeu gleich false ist, wird
    '''  der Datensatz grundsätzlich per Update übertragen.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bool. Gibt an ob der Datensatz angelegt werden soll, wenn er noch nicht existiert.</param>
    ''' <param name="Datenbank">ALTATEC Datenbankobjekt (altatec.Database.Database)</param>
    ''' <returns>Bool. True wenn Operation erfolgreich, false wenn Operation nicht erfolgreich.</returns>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        'Bool zur Prüfung ob Datensatz bereits existiert
        Dim schonVorhanden As Boolean = altatec.Database.MySql.existsRecord("preisanfrageposlieferant", "Nummer", Me.Nummer, Datenbank)

        'String mit SQL-Update Statement erzeugen
        Dim sql_insert As String = String.Empty

        'INSERT oder UPDATE, je nachdem ob der Datensatz bereits existiert
        If schonVorhanden = False And AnlegenWennNeu Then

            ' The existence check above already ran with this value. Only an object still at -1
            ' gets a counter number; a preset Nummer is inserted as it is.
            If Me.Nummer = -1 Then
                ' If Datenbank is Nothing, the counter comes from a new Database.Database
                ' instance, while the existence check and ExecuteNonQuery still receive Nothing.
                Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("preisanfrageposlieferant")
            End If

            ' Numbers go in unquoted through CStr (Nummer 42 becomes 42), and texts go in single
            ' quotes after SqlText. TStamp is not in the column list, so the property's value is
            ' not written.
            sql_insert = "INSERT INTO preisanfrageposlieferant(Nummer, PreisanfrageNummer, ALTATECNummer, Anrede, Adresse, Email, Telefax, AngelegtAm, AngelegtVon, BestellKopfNummer, BestellPOSNummer, Telefon, ASPNummer) VALUES (" & CStr(Me.Nummer) & ", " & CStr(Me.PreisanfrageNummer) & ", " & CStr(Me.ALTATECNummer) & ", '" & SqlText(Me.Anrede) & "', '" & SqlText(Me.Adresse) & "', '" & SqlText(Me.Email) & "', '" & SqlText(Me.Telefax) & "', '" & SqlText(Me.AngelegtAm) & "', '" & SqlText(Me.AngelegtVon) & "', " & CStr(Me.BestellKopfNummer) & ", " & CStr(Me.BestellPOSNummer) & ", '" & SqlText(Me.Telefon) & "', " & CStr(Me.ASPNummer) & ");"
        Else
            ' Chosen in three cases: row exists with AnlegenWennNeu True (UPDATE), row exists with
            ' AnlegenWennNeu False (UPDATE), and row missing with AnlegenWennNeu False, where the
            ' UPDATE matches no row. Only a missing row with AnlegenWennNeu True inserts. SET
            ' writes Nummer with the same value the WHERE matches on, so the key does not change.
            sql_insert = "UPDATE preisanfrageposlieferant SET Nummer = " & CStr(Me.Nummer) & ", PreisanfrageNummer = " & CStr(Me.PreisanfrageNummer) & ", ALTATECNummer = " & CStr(Me.ALTATECNummer) & ", Anrede = '" & SqlText(Me.Anrede) & "', Adresse = '" & SqlText(Me.Adresse) & "', Email = '" & SqlText(Me.Email) & "', Telefax = '" & SqlText(Me.Telefax) & "', AngelegtAm = '" & SqlText(Me.AngelegtAm) & "', AngelegtVon = '" & SqlText(Me.AngelegtVon) & "', BestellKopfNummer = " & CStr(Me.BestellKopfNummer) & ", BestellPOSNummer = " & CStr(Me.BestellPOSNummer) & ", Telefon = '" & SqlText(Me.Telefon) & "', ASPNummer = " & CStr(Me.ASPNummer) & " WHERE Nummer = " & CStr(Me.Nummer) & ";"
        End If

        ' Convert.ToBoolean maps a numeric result of 0 to False and any other number to True. If
        ' ExecuteNonQuery returns an affected-row count, an UPDATE that matched no row reports
        ' False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql_insert, Datenbank))

    End Function

    ''' <summary>
    '''  Löscht einen Datensatz, welcher durch die Eigenschaften des Objektes bestimmt wird, in der Datenbank. Objekt sollte verworfen werden.
    ''' </summary>
    ''' <param name="Datenbank">ALTATEC Datenbank Objekt (altatec.Database.Database)</param>
    ''' <returns>Bool. True wenn Operation erfolgreich, false wenn Operation nicht erfolgreich.</returns>
    Public Function Delete(Datenbank As Database.Database) As Boolean

        ' The row is chosen by Nummer alone. For an object still holding -1, the statement targets
        ' Nummer -1 and removes a row only if one has that number.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM preisanfrageposlieferant WHERE Nummer = " & Me.Nummer, Datenbank))

    End Function

    'Maskiert einen Text für die Verwendung in einem SQL-Statement
    Private Shared Function SqlText(value As String) As String
        ' A Nothing property is stored as an empty string rather than SQL NULL, so reading it back
        ' gives "" instead of Nothing.
        If value Is Nothing Then Return String.Empty
        ' EscapeString escapes characters such as quotes and backslashes so the text can sit
        ' between the single quotes the callers add. It adds no quotes itself.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class
