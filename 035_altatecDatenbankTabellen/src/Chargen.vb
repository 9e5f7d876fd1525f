Imports altatec.Datenbank
Imports MySql.Data.MySqlClient

Public Class chargen
    Inherits altatec.MVVM.EntitieBase


    'Felder
    Private _Nummer As Long = -1
    Private _IArtikelNummer As Long
    Private _Datum As Date
    Private _Chargennummer As String
    Private _VerfallDatum As Date
    Private _TStamp As Date
    Private _iAuftragsNummer As Long
    Private _iBestellNummer As Long
    Private _iPANummer As Long
    Private _iRMANummer As Long
    Private _iAuftragsPOSNummer As Long
    Private _iBestellPOSNummer As Long
    Private _iPAPOSNummer As Long
    Private _GeloeschtJN As Integer
    Private _Bemerkung As String
    Private _Lager As String
    Private _Menge As Double
    Private _MengenCharge As Integer

    ''' <summary>
    ''' The parameterless constructor leaves Nummer at its field default of -1, which Update treats
    ''' as having no key yet and replaces with a counter value before inserting. All other fields
    ''' keep their type defaults: zero, Date.MinValue or Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies every column value straight into the backing fields, bypassing the property setters,
    ''' so no change notifications are raised during construction. Only TStamp is accepted here and
    ''' later ignored by Update, which never writes it back.
    ''' </summary>
    Public Sub New(nummer As Long, iartikelnummer As Long, datum As Date, chargennummer As String, verfalldatum As Date, tstamp As Date, iauftragsnummer As Long, ibestellnummer As Long, ipanummer As Long, irmanummer As Long, iauftragsposnummer As Long, ibestellposnummer As Long, ipaposnummer As Long, geloeschtjn As Integer, bemerkung As String, lager As String, menge As Double, mengencharge As Integer)
        _Nummer = nummer
        _IArtikelNummer = iartikelnummer
        _Datum = datum
        _Chargennummer = chargennummer
        _VerfallDatum = verfalldatum
        _TStamp = tstamp
        _iAuftragsNummer = iauftragsnummer
        _iBestellNummer = ibestellnummer
        _iPANummer = ipanummer
        _iRMANummer = irmanummer
        _iAuftragsPOSNummer = iauftragsposnummer
        _iBestellPOSNummer = ibestellposnummer
        _iPAPOSNummer = ipaposnummer
        _GeloeschtJN = geloeschtjn
        _Bemerkung = bemerkung
        _Lager = lager
        _Menge = menge
        _MengenCharge = mengencharge
    End Sub

    ' Properties
    Property Nummer As Long
        Set(value As Long)
            ' Every setter stores the value and then raises the notification unconditionally, even
            ' when the new value equals the old one. The name passed to NotifyPropertyChanged is a
            ' literal string, so renaming a property requires changing the string as well, or
            ' bindings stop updating.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set

        Get
            Return _Nummer
        End Get
    End Property

    Property IArtikelNummer As Long
        Set(value As Long)
            _IArtikelNummer = value
            NotifyPropertyChanged("IArtikelNummer")
        End Set

        Get
            Return _IArtikelNummer
        End Get
    End Property

    Property Datum As Date
        Set(value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set

        Get
            Return _Datum
        End Get
    End Property

    Property Chargennummer As String
        Set(value As String)
            _Chargennummer = value
            NotifyPropertyChanged("Chargennummer")
        End Set

        Get
            Return _Chargennummer
        End Get
    End Property

    Property VerfallDatum As Date
        Set(value As Date)
            _VerfallDatum = value
            NotifyPropertyChanged("VerfallDatum")
        End Set

        Get
            Return _VerfallDatum
        End Get
    End Property

    ''' <summary>
    ''' TStamp is filled when rows are read but appears in neither the INSERT nor the UPDATE
    ''' statement, so changing it on the object has no effect on the stored row.
    ''' </summary>
    Property TStamp As Date
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set

        Get
            Return _TStamp
        End Get
    End Property

    Property iAuftragsNummer As Long
        Set(value As Long)
            _iAuftragsNummer = value
            NotifyPropertyChanged("iAuftragsNummer")
        End Set

        Get
            Return _iAuftragsNummer
        End Get
    End Property

    Property iBestellNummer As Long
        Set(value As Long)
            _iBestellNummer = value
            NotifyPropertyChanged("iBestellNummer")
        End Set

        Get
            Return _iBestellNummer
        End Get
    End Property

    Property iPANummer As Long
        Set(value As Long)
            _iPANummer = value
            NotifyPropertyChanged("iPANummer")
        End Set

        Get
            Return _iPANummer
        End Get
    End Property

    Property iRMANummer As Long
        Set(value As Long)
            _iRMANummer = value
            NotifyPropertyChanged("iRMANummer")
        End Set

        Get
            Return _iRMANummer
        End Get
    End Property

    Property iAuftragsPOSNummer As Long
        Set(value As Long)
            _iAuftragsPOSNummer = value
            NotifyPropertyChanged("iAuftragsPOSNummer")
        End Set

        Get
            Return _iAuftragsPOSNummer
        End Get
    End Property

    Property iBestellPOSNummer As Long
        Set(value As Long)
            _iBestellPOSNummer = value
            NotifyPropertyChanged("iBestellPOSNummer")
        End Set

        Get
            Return _iBestellPOSNummer
        End Get
    End Property

    Property iPAPOSNummer As Long
        Set(value As Long)
            _iPAPOSNummer = value
            NotifyPropertyChanged("iPAPOSNummer")
        End Set

        Get
            Return _iPAPOSNummer
        End Get
    End Property

    ''' <summary>
    ''' GeloeschtJN is a plain Integer. The code neither checks its range nor filters rows by it, so
    ''' any selection on it has to come from the caller's WHERE condition.
    ''' </summary>
    Property GeloeschtJN As Integer
        Set(value As Integer)
            _GeloeschtJN = value
            NotifyPropertyChanged("GeloeschtJN")
        End Set

        Get
            Return _GeloeschtJN
        End Get
    End Property

    Property Bemerkung As String
        Set(value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set

        Get
            Return _Bemerkung
        End Get
    End Property

    Property Lager As String
        Set(value As String)
            _Lager = value
            NotifyPropertyChanged("Lager")
        End Set

        Get
            Return _Lager
        End Get
    End Property

    ''' <summary>
    ''' Menge is written to SQL with the invariant culture, so a value of 2.5 becomes "2.5"
    ''' regardless of the machine's decimal separator.
    ''' </summary>
    Property Menge As Double
        Set(value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set

        Get
            Return _Menge
        End Get
    End Property

    Property MengenCharge As Integer
        Set(value As Integer)
            _MengenCharge = value
            NotifyPropertyChanged("MengenCharge")
        End Set

        Get
            Return _MengenCharge
        End Get
    End Property


    ''' <summary>
    ''' Gets all chargen.
    ''' </summary>
    Public Function Getchargen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of chargen)

        ' An empty collection, not Nothing, is returned when the query yields no rows, so callers
        ' can always enumerate the result.
        Dim cls As New ObjectModel.ObservableCollection(Of chargen)
        Dim clsOption As altatec.Options.OptionSet = Nothing

        altatecClient.Init(clsOption)

        Dim sSQL As String = String.Empty
        ' Builds the upper-cased list of requested columns used later to decide which fields to
        ' read. For example, "chargen.Nummer, Lager" becomes "NUMMER" and " LAGER", and the
        ' leading space is removed by Trim in the Select Case. sFelder must not be Nothing because
        ' ToUpper is called on it. The SQL itself still uses the original sFelder text unchanged.
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("CHARGEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM chargen;"
            Else
                sSQL = String.Format("SELECT * FROM chargen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM chargen;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM chargen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        ' WhereBediengung is inserted verbatim after WHERE, so it must be a complete MySQL
        ' condition. In Visual Basic, comparing Nothing with String.Empty yields True, so a
        ' Nothing condition produces a statement without a WHERE clause. With sFelder "*" and no
        ' condition, the executed statement is "SELECT * FROM chargen;".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM chargen;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM chargen WHERE {1}; ", sFelder, WhereBediengung)
        End If


        ' The Using block disposes the container, and with it access to the reader, once all rows
        ' are read. The reader must not be used after End Using.
        Using container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            If container.Reader.HasRows() Then
                Do While container.Reader.Read()

                    ' A new entity is created per row, so any column not read below keeps its
                    ' constructor default: Nummer -1, dates Date.MinValue, strings Nothing,
                    ' numbers 0.
                    Dim oChargen As New chargen
                    ' The "*" branch reads columns by ordinal for the NULL checks: index 0 is
                    ' Nummer through index 17 is MengenCharge. It therefore relies on the table's
                    ' column order matching exactly; a reordered or inserted column makes the NULL
                    ' test look at a different column than the one assigned.
                    If sFelder = "*" Then

                        ' Each NULL column is skipped rather than converted, leaving the property
                        ' at its default instead of throwing on a DBNull cast.
                        If Not container.Reader.IsDBNull(0) Then
                            oChargen.Nummer = CType(container.Reader("Nummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(1) Then
                            oChargen.IArtikelNummer = CType(container.Reader("IArtikelNummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(2) Then
                            ' Dates are read as DateTime values; a NULL date column leaves
                            ' Date.MinValue in place.
                            oChargen.Datum = container.Reader.GetDateTime("Datum")
                        End If

                        If Not container.Reader.IsDBNull(3) Then
                            oChargen.Chargennummer = container.Reader("Chargennummer").ToString()
                        End If

                        If Not container.Reader.IsDBNull(4) Then
                            oChargen.VerfallDatum = container.Reader.GetDateTime("VerfallDatum")
                        End If

                        If Not container.Reader.IsDBNull(5) Then
                            oChargen.TStamp = container.Reader.GetDateTime("TStamp")
                        End If

                        If Not container.Reader.IsDBNull(6) Then
                            oChargen.iAuftragsNummer = CType(container.Reader("iAuftragsNummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(7) Then
                            oChargen.iBestellNummer = CType(container.Reader("iBestellNummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(8) Then
                            oChargen.iPANummer = CType(container.Reader("iPANummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(9) Then
                            oChargen.iRMANummer = CType(container.Reader("iRMANummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(10) Then
                            oChargen.iAuftragsPOSNummer = CType(container.Reader("iAuftragsPOSNummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(11) Then
                            oChargen.iBestellPOSNummer = CType(container.Reader("iBestellPOSNummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(12) Then
                            oChargen.iPAPOSNummer = CType(container.Reader("iPAPOSNummer"), Long)
                        End If

                        If Not container.Reader.IsDBNull(13) Then
                            oChargen.GeloeschtJN = CType(container.Reader("GeloeschtJN"), Integer)
                        End If

                        If Not container.Reader.IsDBNull(14) Then
                            oChargen.Bemerkung = container.Reader("Bemerkung").ToString()
                        End If

                        If Not container.Reader.IsDBNull(15) Then
                            oChargen.Lager = container.Reader("Lager").ToString()
                        End If

                        If Not container.Reader.IsDBNull(16) Then
                            oChargen.Menge = CType(container.Reader("Menge"), Double)
                        End If

                        If Not container.Reader.IsDBNull(17) Then
                            ' MengenCharge is converted to Integer, so the stored value must fit
                            ' into 32 bits or the CType conversion throws.
                            oChargen.MengenCharge = CType(container.Reader("MengenCharge"), Integer)
                        End If

                    Else
                        ' For an explicit field list, only the listed columns are read. Each name
                        ' is looked up with GetOrdinal, so it must actually be present in the
                        ' result set. Names that match no Case are ignored, and a name listed
                        ' twice is simply assigned twice. Because Update writes every column, an
                        ' object loaded with a partial list sends its default values for the
                        ' unlisted columns back to the row.
                        For Each Feld As String In aFelder
                            Select Case Feld.Trim()
                                Case "NUMMER"
                                    ' GetOrdinal resolves the column by name here, so the check
                                    ' does not depend on the order in which the caller listed the
                                    ' fields.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        oChargen.Nummer = CType(container.Reader("Nummer"), Long)
                                    End If
                                Case "IARTIKELNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("IArtikelNummer")) Then
                                        oChargen.IArtikelNummer = CType(container.Reader("IArtikelNummer"), Long)
                                    End If
                                Case "DATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Datum")) Then
                                        oChargen.Datum = container.Reader.GetDateTime("Datum")
                                    End If
                                Case "CHARGENNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Chargennummer")) Then
                                        oChargen.Chargennummer = container.Reader("Chargennummer").ToString()
                                    End If
                                Case "VERFALLDATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VerfallDatum")) Then
                                        oChargen.VerfallDatum = container.Reader.GetDateTime("VerfallDatum")
                                    End If
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        oChargen.TStamp = container.Reader.GetDateTime("TStamp")
                                    End If
                                Case "IAUFTRAGSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iAuftragsNummer")) Then
                                        oChargen.iAuftragsNummer = CType(container.Reader("iAuftragsNummer"), Long)
                                    End If
                                Case "IBESTELLNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iBestellNummer")) Then
                                        oChargen.iBestellNummer = CType(container.Reader("iBestellNummer"), Long)
                                    End If
                                Case "IPANUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iPANummer")) Then
                                        oChargen.iPANummer = CType(container.Reader("iPANummer"), Long)
                                    End If
                                Case "IRMANUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iRMANummer")) Then
                                        oChargen.iRMANummer = CType(container.Reader("iRMANummer"), Long)
                                    End If
                                Case "IAUFTRAGSPOSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iAuftragsPOSNummer")) Then
                                        oChargen.iAuftragsPOSNummer = CType(container.Reader("iAuftragsPOSNummer"), Long)
                                    End If
                                Case "IBESTELLPOSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iBestellPOSNummer")) Then
                                        oChargen.iBestellPOSNummer = CType(container.Reader("iBestellPOSNummer"), Long)
                                    End If
                                Case "IPAPOSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iPAPOSNummer")) Then
                                        oChargen.iPAPOSNummer = CType(container.Reader("iPAPOSNummer"), Long)
                                    End If
                                Case "GELOESCHTJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeloeschtJN")) Then
                                        oChargen.GeloeschtJN = CType(container.Reader("GeloeschtJN"), Integer)
                                    End If
                                Case "BEMERKUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bemerkung")) Then
                                        oChargen.Bemerkung = container.Reader("Bemerkung").ToString()
                                    End If
                                Case "LAGER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lager")) Then
                                        oChargen.Lager = container.Reader("Lager").ToString()
                                    End If
                                Case "MENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Menge")) Then
                                        oChargen.Menge = CType(container.Reader("Menge"), Double)
                                    End If
                                Case "MENGENCHARGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MengenCharge")) Then
                                        oChargen.MengenCharge = CType(container.Reader("MengenCharge"), Integer)
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded entity keeps the Database it came from in the base class
                    ' property, so later calls can reach the same connection.
                    oChargen.Database = Datenbank
                    cls.Add(oChargen)
                Loop
            End If

        End Using

        Return cls
    End Function
    ''' <summary>
    ''' Updates this instance.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">set True if the record will be created, if the key dont exists</param>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' Existence is decided solely by the key column Nummer. With Nummer still at -1, this
        ' looks for a row whose key is -1.
        Dim bExists As Boolean = altatec.Database.MySql.existsRecord("chargen", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty

        ' An INSERT happens only when no row with this Nummer exists and the caller allows
        ' creation. In every other case an UPDATE is built, and for a missing row with
        ' AnlegenWennNeu False, that UPDATE matches no row.
        If bExists = False And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' A new key is drawn only for objects still carrying -1. When Datenbank is
                ' Nothing, a fresh Database instance is used for the counter. The assignment goes
                ' through the property, so a change notification fires for Nummer.
                Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("chargen")
            End If

            ' Values are concatenated into the statement text. Dates use the fixed pattern
            ' yyyy-MM-dd HH:mm:ss with the invariant culture. String columns are escaped with
            ' MySqlHelper.EscapeString, and Nothing is replaced by an empty string, so those
            ' columns receive '' rather than NULL. Numbers are inserted without quotes, and Menge
            ' uses the invariant culture so a comma decimal separator never appears.
            sql = "INSERT INTO chargen(Nummer, IArtikelNummer, Datum, Chargennummer, VerfallDatum, iAuftragsNummer, iBestellNummer, iPANummer, iRMANummer, iAuftragsPOSNummer, iBestellPOSNummer, iPAPOSNummer, GeloeschtJN, Bemerkung, Lager, Menge, MengenCharge) " &
                        "VALUES (" & Nummer &
                        ", " & IArtikelNummer &
                        ", '" & Datum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" &
                        ", '" & MySqlHelper.EscapeString(If(Chargennummer, String.Empty)) & "'" &
                        ", '" & VerfallDatum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" &
                        ", " & iAuftragsNummer &
                        ", " & iBestellNummer &
                        ", " & iPANummer &
                        ", " & iRMANummer &
                        ", " & iAuftragsPOSNummer &
                        ", " & iBestellPOSNummer &
                        ", " & iPAPOSNummer &
                        ", " & GeloeschtJN &
                        ", '" & MySqlHelper.EscapeString(If(Bemerkung, String.Empty)) & "'" &
                        ", '" & MySqlHelper.EscapeString(If(Lager, String.Empty)) & "'" &
                        ", " & Menge.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                        ", " & MengenCharge &
                        ");"
        Else
            ' Every column except TStamp is overwritten from the current property values,
            ' including Nummer set to itself. The row is located by the same Nummer, so changing
            ' Nummer on the object before calling Update targets a different row than the one
            ' originally loaded.
            sql = "UPDATE chargen SET " &
                        "Nummer = " & Nummer & "" &
                        ", IArtikelNummer = " & IArtikelNummer & "" &
                        ", Datum = '" & Datum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" &
                        ", Chargennummer = '" & MySqlHelper.EscapeString(If(Chargennummer, String.Empty)) & "'" &
                        ", VerfallDatum = '" & VerfallDatum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" &
                        ", iAuftragsNummer = " & iAuftragsNummer & "" &
                        ", iBestellNummer = " & iBestellNummer & "" &
                        ", iPANummer = " & iPANummer & "" &
                        ", iRMANummer = " & iRMANummer & "" &
                        ", iAuftragsPOSNummer = " & iAuftragsPOSNummer & "" &
                        ", iBestellPOSNummer = " & iBestellPOSNummer & "" &
                        ", iPAPOSNummer = " & iPAPOSNummer & "" &
                        ", GeloeschtJN = " & GeloeschtJN & "" &
                        ", Bemerkung = '" & MySqlHelper.EscapeString(If(Bemerkung, String.Empty)) & "'" &
                        ", Lager = '" & MySqlHelper.EscapeString(If(Lager, String.Empty)) & "'" &
                        ", Menge = " & Menge.ToString(System.Globalization.CultureInfo.InvariantCulture) & "" &
                        ", MengenCharge = " & MengenCharge & "" &
                        " WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean maps a numeric result of zero to False and any other number to True.
        ' If ExecuteNonQuery reports affected rows, an UPDATE that matches nothing therefore
        ' returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function
    ''' <summary>
    ''' Deletes this instance from database.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletion is keyed only on Nummer. An object that was never saved and still holds -1
        ' targets a row with key -1. The Boolean result follows the same conversion as in Update.
        Dim sql As String = "DELETE FROM chargen WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

End Class
