Option Explicit On
Option Strict Off
Imports altatec.Database
''' <summary>
''' Observable entity for one row of the sms table. Each property setter raises
''' NotifyPropertyChanged, so values filled in by Getsms also raise change notifications. Getsms
''' reads rows into new instances, Update writes an instance back by its Nummer, and Delete removes
''' the row by its Nummer.
''' </summary>
Public Class sms
    Inherits altatec.MVVM.EntitieBase


    Sub New()
    End Sub
    ''' <summary>
    ''' Fills the backing fields directly, so no change notifications are raised. The emisnummer
    ''' argument goes into ALTATECNummer, matching the EMISNUMMER alias that Getsms accepts.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal betreff As String, ByVal uhrzeit As Date, ByVal handynummer As String, ByVal anwender As String, ByVal status As String, ByVal aspnummer As Long, ByVal smsantwort As String, ByVal usersmsusername As String, ByVal usersmskennwort As String, ByVal bestaetigung As String, ByVal tstamp As Date)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Betreff = betreff
        _Uhrzeit = uhrzeit
        _HandyNummer = handynummer
        _Anwender = anwender
        _Status = status
        _ASPNummer = aspnummer
        _SMSAntwort = smsantwort
        _UserSMSUsername = usersmsusername
        _UserSMSKennwort = usersmskennwort
        _Bestaetigung = bestaetigung
        _TStamp = tstamp
    End Sub
    ''' <summary>
    ''' A value of -1 means no row number has been assigned yet. Update checks for -1 and only then
    ''' draws a fresh number from ZählerID before an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _ALTATECNummer As Long
    Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Private _Betreff As String
    Property Betreff As String
        Get
            Return _Betreff
        End Get
        Set(ByVal value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property
    Private _Uhrzeit As Date
    Property Uhrzeit As Date
        Get
            Return _Uhrzeit
        End Get
        Set(ByVal value As Date)
            _Uhrzeit = value
            NotifyPropertyChanged("Uhrzeit")
        End Set
    End Property
    Private _HandyNummer As String
    Property HandyNummer As String
        Get
            Return _HandyNummer
        End Get
        Set(ByVal value As String)
            _HandyNummer = value
            NotifyPropertyChanged("HandyNummer")
        End Set
    End Property
    Private _Anwender As String
    Property Anwender As String
        Get
            Return _Anwender
        End Get
        Set(ByVal value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property
    Private _Status As String
    Property Status As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property
    Private _ASPNummer As Long
    Property ASPNummer As Long
        Get
            Return _ASPNummer
        End Get
        Set(ByVal value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    Private _SMSAntwort As String
    Property SMSAntwort As String
        Get
            Return _SMSAntwort
        End Get
        Set(ByVal value As String)
            _SMSAntwort = value
            NotifyPropertyChanged("SMSAntwort")
        End Set
    End Property
    Private _UserSMSUsername As String
    Property UserSMSUsername As String
        Get
            Return _UserSMSUsername
        End Get
        Set(ByVal value As String)
            _UserSMSUsername = value
            NotifyPropertyChanged("UserSMSUsername")
        End Set
    End Property
    Private _UserSMSKennwort As String
    Property UserSMSKennwort As String
        Get
            Return _UserSMSKennwort
        End Get
        Set(ByVal value As String)
            _UserSMSKennwort = value
            NotifyPropertyChanged("UserSMSKennwort")
        End Set
    End Property
    Private _Bestaetigung As String
    Property Bestaetigung As String
        Get
            Return _Bestaetigung
        End Get
        Set(ByVal value As String)
            _Bestaetigung = value
            NotifyPropertyChanged("Bestaetigung")
        End Set
    End Property
    Private _TStamp As Date
    Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' sFelder is either "*" or a comma-separated column list. WhereBediengung is an SQL condition
    ''' without the WHERE keyword, or an empty string for no filter. Both are pasted into the SQL
    ''' text as given. The result is an empty collection when the query returns no rows.
    ''' </summary>
    Public Function Getsms(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of sms)
        Dim Liste As New ObjectModel.ObservableCollection(Of sms)
        altatecClient.Init(Nothing)
        Dim strSql As String = String.Empty
        ' The list is uppercased first, so a prefix written as "sms." or "SMS." is removed either
        ' way. For example, "sms.Nummer, Betreff" becomes the entries "NUMMER" and " BETREFF"; the
        ' spaces are trimmed later in the Select Case.
        Dim arrFelder() As String = Split(sFelder.ToUpper.Replace("SMS.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSql = "SELECT * FROM sms;"
            Else
                strSql = String.Format("SELECT * FROM sms WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strSql = String.Format("SELECT {0} FROM sms;", sFelder)
            Else
                strSql = String.Format("SELECT {0} FROM sms WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This statement always replaces the text built just above. For "*" the result is still
        ' "SELECT * FROM sms;" or the WHERE form, because {0} becomes "*".
        If WhereBediengung = String.Empty Then
            strSql = String.Format("SELECT {0} FROM sms;", sFelder)
        Else
            strSql = String.Format("SELECT {0} FROM sms WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using Tabelle As DisposableContainer = altatec.Database.MySql.GetContainer(strSql, Datenbank)
            If Tabelle.Reader.HasRows Then
                While Tabelle.Reader.Read
                    Dim neuer_sms As New sms
                    ' In the "*" case, nulls are checked by ordinal 0 to 12 but values are read by
                    ' column name. This only works while the table's columns are in this exact
                    ' order.
                    If sFelder = "*" Then
                        ' Only non-null columns are assigned. A null column leaves the property at
                        ' its default: -1 for Nummer, 0 for the other Long fields, Nothing for
                        ' strings, and Date.MinValue for dates.
                        If Not Tabelle.Reader.IsDBNull(0) Then neuer_sms.Nummer = Tabelle.Reader("Nummer")
                        If Not Tabelle.Reader.IsDBNull(1) Then neuer_sms.ALTATECNummer = Tabelle.Reader("ALTATECNummer")
                        If Not Tabelle.Reader.IsDBNull(2) Then neuer_sms.Betreff = Tabelle.Reader("Betreff").ToString
                        If Not Tabelle.Reader.IsDBNull(3) Then neuer_sms.Uhrzeit = Tabelle.Reader.GetDateTime("Uhrzeit")
                        If Not Tabelle.Reader.IsDBNull(4) Then neuer_sms.HandyNummer = Tabelle.Reader("HandyNummer").ToString
                        If Not Tabelle.Reader.IsDBNull(5) Then neuer_sms.Anwender = Tabelle.Reader("Anwender").ToString
                        If Not Tabelle.Reader.IsDBNull(6) Then neuer_sms.Status = Tabelle.Reader("Status").ToString
                        If Not Tabelle.Reader.IsDBNull(7) Then neuer_sms.ASPNummer = Tabelle.Reader("ASPNummer")
                        If Not Tabelle.Reader.IsDBNull(8) Then neuer_sms.SMSAntwort = Tabelle.Reader("SMSAntwort").ToString
                        If Not Tabelle.Reader.IsDBNull(9) Then neuer_sms.UserSMSUsername = Tabelle.Reader("UserSMSUsername").ToString
                        If Not Tabelle.Reader.IsDBNull(10) Then neuer_sms.UserSMSKennwort = Tabelle.Reader("UserSMSKennwort").ToString
                        If Not Tabelle.Reader.IsDBNull(11) Then neuer_sms.Bestaetigung = Tabelle.Reader("Bestaetigung").ToString
                        If Not Tabelle.Reader.IsDBNull(12) Then neuer_sms.TStamp = Tabelle.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed columns are read; names not matched below are ignored.
                        ' GetOrdinal throws if a matched name is missing from the result set, so
                        ' the list must agree with the selected columns.
                        For Each Feld As String In arrFelder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Nummer")) Then neuer_sms.Nummer = Tabelle.Reader("Nummer")
                                ' EMISNUMMER and ALTATECNUMMER are two spellings accepted for the
                                ' same column. Either way the value is read from the ALTATECNummer
                                ' column.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("ALTATECNummer")) Then neuer_sms.ALTATECNummer = Tabelle.Reader("ALTATECNummer")
                                Case "BETREFF"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Betreff")) Then neuer_sms.Betreff = Tabelle.Reader("Betreff").ToString
                                Case "UHRZEIT"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Uhrzeit")) Then neuer_sms.Uhrzeit = Tabelle.Reader.GetDateTime("Uhrzeit")
                                Case "HANDYNUMMER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("HandyNummer")) Then neuer_sms.HandyNummer = Tabelle.Reader("HandyNummer").ToString
                                Case "ANWENDER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Anwender")) Then neuer_sms.Anwender = Tabelle.Reader("Anwender").ToString
                                Case "STATUS"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Status")) Then neuer_sms.Status = Tabelle.Reader("Status").ToString
                                Case "ASPNUMMER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("ASPNummer")) Then neuer_sms.ASPNummer = Tabelle.Reader("ASPNummer")
                                Case "SMSANTWORT"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("SMSAntwort")) Then neuer_sms.SMSAntwort = Tabelle.Reader("SMSAntwort").ToString
                                Case "USERSMSUSERNAME"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("UserSMSUsername")) Then neuer_sms.UserSMSUsername = Tabelle.Reader("UserSMSUsername").ToString
                                Case "USERSMSKENNWORT"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("UserSMSKennwort")) Then neuer_sms.UserSMSKennwort = Tabelle.Reader("UserSMSKennwort").ToString
                                Case "BESTAETIGUNG"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Bestaetigung")) Then neuer_sms.Bestaetigung = Tabelle.Reader("Bestaetigung").ToString
                                Case "TSTAMP"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("TStamp")) Then neuer_sms.TStamp = Tabelle.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each row object carries the database it was read from, so later calls can
                    ' reuse that connection.
                    neuer_sms.Database = Datenbank
                    Liste.Add(neuer_sms)
                End While
            End If
        End Using
        Return Liste
    End Function
    ''' <summary>
    ''' Prepares a string for use inside single quotes in SQL. Backslashes are doubled first, then
    ''' apostrophes, so O'Brien\x becomes O''Brien\\x. Nothing becomes an empty string, so a
    ''' property left as Nothing is written as ''.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return Wert.Replace("\", "\\").Replace("'", "''")
    End Function
    ''' <summary>
    ''' The statement is assembled by concatenation. Long values go in unquoted, strings pass
    ''' through SqlText, and dates pass through SqlDatum. TStamp is never written by either branch.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim Neu As Boolean = altatec.Database.MySql.existsRecord("sms", "Nummer", Nummer, Datenbank)
        Dim strUpdate As String = String.Empty
        ' An INSERT is built only when Neu is False and AnlegenWennNeu is True. Every other
        ' combination builds an UPDATE keyed on the current Nummer.
        If Not Neu And AnlegenWennNeu Then
            ' A new number is drawn only while Nummer is still -1; an explicitly set Nummer is
            ' kept. When Datenbank is Nothing, a new Database object is created just to supply the
            ' counter. The assignment goes through the property, so it also raises a change
            ' notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("sms")
            strUpdate = "INSERT INTO sms(Nummer, ALTATECNummer, Betreff, Uhrzeit, HandyNummer, Anwender, Status, ASPNummer, SMSAntwort, UserSMSUsername, UserSMSKennwort, Bestaetigung) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(Betreff) & "', '" & SqlDatum(Uhrzeit) & "', '" & SqlText(HandyNummer) & "', '" & SqlText(Anwender) & "', '" & SqlText(Status) & "', " & ASPNummer & ", '" & SqlText(SMSAntwort) & "', '" & SqlText(UserSMSUsername) & "', '" & SqlText(UserSMSKennwort) & "', '" & SqlText(Bestaetigung) & "');"
        Else
            ' Nummer appears both in SET and in WHERE with the same value, so the row key itself
            ' is not changed here.
            strUpdate = "UPDATE sms SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Betreff = '" & SqlText(Betreff) & "', Uhrzeit = '" & SqlDatum(Uhrzeit) & "', HandyNummer = '" & SqlText(HandyNummer) & "', Anwender = '" & SqlText(Anwender) & "', Status = '" & SqlText(Status) & "', ASPNummer = " & ASPNummer & ", SMSAntwort = '" & SqlText(SMSAntwort) & "', UserSMSUsername = '" & SqlText(UserSMSUsername) & "', UserSMSKennwort = '" & SqlText(UserSMSKennwort) & "', Bestaetigung = '" & SqlText(Bestaetigung) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' The execution result is converted to a Boolean. A numeric result of 0 gives False and
        ' any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strUpdate, Datenbank))
    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes every row whose Nummer equals this object's Nummer. On an object that still
        ' holds -1, it targets rows numbered -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM sms WHERE Nummer = " & Nummer, Datenbank))
    End Function
End Class
