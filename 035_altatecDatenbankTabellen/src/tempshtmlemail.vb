' Loads rows of the MySQL table tempshtmlemail into observable entity objects and writes them
' back. Gettempshtmlemail builds a SELECT from a column list and an optional WHERE text, reads
' each row through the DisposableContainer's reader, and fills only the properties for the
' requested columns. Each resulting object carries the Datenbank it was read from. Update chooses
' between INSERT and UPDATE by asking whether a row with the current Nummer exists, and Delete
' removes the row by Nummer. Nummer is the key shared by all three, and -1 marks an object that
' has not yet been given one.
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Public Class tempshtmlemail
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks an object with no key yet; Update replaces it with a number from ZählerID before
    ''' inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ComputerName As String
    Private _Email As String
    Private _Anrede As String
    Private _ALTATECNummer As Long
    Private _Gesendet As Integer
    Private _SMS As String
    Private _Username As String
    Private _SMSAntwortAdresse As String
    Private _SMSUser As String
    Private _SMSKennwort As String
    Private _ASPNummer As Long
    Private _TStamp As DateTime

#Region "Konstruktoren"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the fields directly, so unlike the property setters no change notifications are
    ''' raised here; the emisnummer argument is stored as ALTATECNummer.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal computername As String, ByVal email As String, ByVal anrede As String, ByVal emisnummer As Long, ByVal gesendet As Integer, ByVal sms As String, ByVal username As String, ByVal smsantwortadresse As String, ByVal smsuser As String, ByVal smskennwort As String, ByVal aspnummer As Long, ByVal tstamp As DateTime)

        _Nummer = nummer
        _ComputerName = computername
        _Email = email
        _Anrede = anrede
        _ALTATECNummer = emisnummer
        _Gesendet = gesendet
        _SMS = sms
        _Username = username
        _SMSAntwortAdresse = smsantwortadresse
        _SMSUser = smsuser
        _SMSKennwort = smskennwort
        _ASPNummer = aspnummer
        _TStamp = tstamp

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every setter in this class stores the value and then raises NotifyPropertyChanged with the
    ''' property's own name, so loading through the properties notifies bound views once per
    ''' assigned column.
    ''' </summary>
    Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    Property ComputerName As String
        Get
            Return _ComputerName
        End Get
        Set(value As String)
            _ComputerName = value
            NotifyPropertyChanged("ComputerName")
        End Set
    End Property


    Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
            NotifyPropertyChanged("Email")
        End Set
    End Property


    Property Anrede As String
        Get
            Return _Anrede
        End Get
        Set(value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property


    Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property


    Property Gesendet As Integer
        Get
            Return _Gesendet
        End Get
        Set(value As Integer)
            _Gesendet = value
            NotifyPropertyChanged("Gesendet")
        End Set
    End Property


    Property SMS As String
        Get
            Return _SMS
        End Get
        Set(value As String)
            _SMS = value
            NotifyPropertyChanged("SMS")
        End Set
    End Property


    Property Username As String
        Get
            Return _Username
        End Get
        Set(value As String)
            _Username = value
            NotifyPropertyChanged("Username")
        End Set
    End Property


    Property SMSAntwortAdresse As String
        Get
            Return _SMSAntwortAdresse
        End Get
        Set(value As String)
            _SMSAntwortAdresse = value
            NotifyPropertyChanged("SMSAntwortAdresse")
        End Set
    End Property


    Property SMSUser As String
        Get
            Return _SMSUser
        End Get
        Set(value As String)
            _SMSUser = value
            NotifyPropertyChanged("SMSUser")
        End Set
    End Property


    Property SMSKennwort As String
        Get
            Return _SMSKennwort
        End Get
        Set(value As String)
            _SMSKennwort = value
            NotifyPropertyChanged("SMSKennwort")
        End Set
    End Property


    Property ASPNummer As Long
        Get
            Return _ASPNummer
        End Get
        Set(value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property


    Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


#End Region


#Region "Functions"
    ''' <summary>
    ''' Returns one tempshtmlemail per result row, or an empty collection when the query yields no
    ''' rows. sFelder is either "*" or a comma-separated column list and must not be Nothing,
    ''' because it is upper-cased first. WhereBediengung is placed after WHERE exactly as given;
    ''' Nothing or "" means no filter, since VB compares Nothing as equal to String.Empty.
    ''' </summary>
    Public Function Gettempshtmlemail(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of tempshtmlemail)
        Dim liste As New ObservableCollection(Of tempshtmlemail)
        altatecClient.Init(Nothing)
        Dim strSQL As String = String.Empty

        ' Normalises the list for matching below, e.g. "tempshtmlemail.Email, Gesendet" becomes
        ' {"EMAIL", " GESENDET"}; each entry is trimmed in the Select Case.
        Dim ArrFelder As String() = Split(sFelder.ToUpper.Replace("TEMPSHTMLEMAIL.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM tempshtmlemail;"
            Else
                strSQL = String.Format("SELECT * FROM tempshtmlemail WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM tempshtmlemail;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM tempshtmlemail WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If     'wenn sFelder = *

        ' This assignment decides the query that is run. For example, sFelder "*" with WHERE
        ' "Gesendet = 0" gives "SELECT * FROM tempshtmlemail WHERE Gesendet = 0; ", the same text
        ' as the branch above.
        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM tempshtmlemail;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM tempshtmlemail WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, on every exit, including
        ' the early Return for an empty result.
        Using Cont As DisposableContainer = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            If Not Cont.Reader.HasRows Then Return liste

            While Cont.Reader.Read
                Dim t As New tempshtmlemail
                ' Only the exact text "*" takes this path. It checks for NULL by position 0 to 12
                ' but reads values by name, so it relies on the table's columns being in this
                ' order.
                If sFelder = "*" Then
                    ' Item returns an Object, which is converted implicitly to the property's
                    ' Long, String or Integer type on assignment.
                    If Not Cont.Reader.IsDBNull(0) Then t.Nummer = Cont.Reader.Item("Nummer")
                    If Not Cont.Reader.IsDBNull(1) Then t.ComputerName = Cont.Reader.Item("ComputerName").ToString
                    If Not Cont.Reader.IsDBNull(2) Then t.Email = Cont.Reader.Item("Email").ToString
                    If Not Cont.Reader.IsDBNull(3) Then t.Anrede = Cont.Reader.Item("Anrede").ToString
                    If Not Cont.Reader.IsDBNull(4) Then t.ALTATECNummer = Cont.Reader.Item("ALTATECNummer")
                    If Not Cont.Reader.IsDBNull(5) Then t.Gesendet = Cont.Reader.Item("Gesendet")
                    If Not Cont.Reader.IsDBNull(6) Then t.SMS = Cont.Reader.Item("SMS").ToString
                    If Not Cont.Reader.IsDBNull(7) Then t.Username = Cont.Reader.Item("Username").ToString
                    If Not Cont.Reader.IsDBNull(8) Then t.SMSAntwortAdresse = Cont.Reader.Item("SMSAntwortAdresse").ToString
                    If Not Cont.Reader.IsDBNull(9) Then t.SMSUser = Cont.Reader.Item("SMSUser").ToString
                    If Not Cont.Reader.IsDBNull(10) Then t.SMSKennwort = Cont.Reader.Item("SMSKennwort").ToString
                    If Not Cont.Reader.IsDBNull(11) Then t.ASPNummer = Cont.Reader.Item("ASPNummer")
                    If Not Cont.Reader.IsDBNull(12) Then t.TStamp = Cont.Reader.GetDateTime("TStamp")
                Else
                    ' For an explicit list, each recognised name is located with GetOrdinal, and a
                    ' NULL column leaves the property at its default. Names not covered by a Case
                    ' are ignored; a covered name that is missing from the result makes GetOrdinal
                    ' throw.
                    For Each sFeld As String In ArrFelder
                        Select Case sFeld.Trim
                            Case "NUMMER"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then t.Nummer = Cont.Reader.Item("Nummer")
                            Case "COMPUTERNAME"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ComputerName")) Then t.ComputerName = Cont.Reader.Item("ComputerName").ToString
                            Case "EMAIL"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Email")) Then t.Email = Cont.Reader.Item("Email").ToString
                            Case "ANREDE"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Anrede")) Then t.Anrede = Cont.Reader.Item("Anrede").ToString
                            ' Both spellings fill ALTATECNummer, but the result must contain a
                            ' column named ALTATECNummer for the lookup to succeed.
                            Case "EMISNUMMER", "ALTATECNUMMER"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ALTATECNummer")) Then t.ALTATECNummer = Cont.Reader.Item("ALTATECNummer")
                            Case "GESENDET"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Gesendet")) Then t.Gesendet = Cont.Reader.Item("Gesendet")
                            Case "SMS"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("SMS")) Then t.SMS = Cont.Reader.Item("SMS").ToString
                            Case "USERNAME"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Username")) Then t.Username = Cont.Reader.Item("Username").ToString
                            Case "SMSANTWORTADRESSE"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("SMSAntwortAdresse")) Then t.SMSAntwortAdresse = Cont.Reader.Item("SMSAntwortAdresse").ToString
                            Case "SMSUSER"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("SMSUser")) Then t.SMSUser = Cont.Reader.Item("SMSUser").ToString
                            Case "SMSKENNWORT"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("SMSKennwort")) Then t.SMSKennwort = Cont.Reader.Item("SMSKennwort").ToString
                            Case "ASPNUMMER"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ASPNummer")) Then t.ASPNummer = Cont.Reader.Item("ASPNummer")
                            Case "TSTAMP"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then t.TStamp = Cont.Reader.GetDateTime("TStamp")
                        End Select
                    Next
                End If
                ' Ties each loaded object to the Datenbank used for the query.
                t.Database = Datenbank
                liste.Add(t)
            End While
        End Using   'DisposableContainer

        Return liste
    End Function

    ''' <summary>
    ''' Inserts when no row with this Nummer exists and AnlegenWennNeu is True; in every other case
    ''' it issues an UPDATE keyed on Nummer. For example, Nummer 7 with AnlegenWennNeu False yields
    ''' "... WHERE Nummer = 7;". The result is Convert.ToBoolean of ExecuteNonQuery's return value,
    ''' so zero gives False and any nonzero number gives True.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        Dim Bestehend As Boolean = altatec.Database.MySql.existsRecord("tempshtmlemail", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        If Not Bestehend And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' When Datenbank is Nothing, a new Database instance is created only to draw the
                ' next counter value for this table.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("tempshtmlemail")
            End If     'wenn nummer = -1

            ' Strings pass through MySqlHelper.EscapeString inside single quotes, with Nothing
            ' written as ''. Numbers are concatenated unquoted. TStamp is not among the written
            ' columns.
            SQL = "INSERT INTO tempshtmlemail(Nummer, ComputerName, Email, Anrede, ALTATECNummer, Gesendet, SMS, Username, SMSAntwortAdresse, SMSUser, SMSKennwort, ASPNummer) " & _
                "VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(ComputerName, "")) & "', '" & MySqlHelper.EscapeString(If(Email, "")) & "', '" & MySqlHelper.EscapeString(If(Anrede, "")) & "', " & ALTATECNummer & ", " & Gesendet & ", '" & MySqlHelper.EscapeString(If(SMS, "")) & "', '" & MySqlHelper.EscapeString(If(Username, "")) & "', '" & MySqlHelper.EscapeString(If(SMSAntwortAdresse, "")) & "', '" & MySqlHelper.EscapeString(If(SMSUser, "")) & "', '" & MySqlHelper.EscapeString(If(SMSKennwort, "")) & "', " & ASPNummer & ");"
        Else
            ' The SET list also writes Nummer with its current value, the same value the WHERE
            ' clause matches on, so the key stays unchanged.
            SQL = "UPDATE tempshtmlemail SET " & _
                "Nummer = " & Nummer & ", " & _
                "ComputerName = '" & MySqlHelper.EscapeString(If(ComputerName, "")) & "', " & _
                "Email = '" & MySqlHelper.EscapeString(If(Email, "")) & "', " & _
                "Anrede = '" & MySqlHelper.EscapeString(If(Anrede, "")) & "', " & _
                "ALTATECNummer = " & ALTATECNummer & ", " & _
                "Gesendet = " & Gesendet & ", " & _
                "SMS = '" & MySqlHelper.EscapeString(If(SMS, "")) & "', " & _
                "Username = '" & MySqlHelper.EscapeString(If(Username, "")) & "', " & _
                "SMSAntwortAdresse = '" & MySqlHelper.EscapeString(If(SMSAntwortAdresse, "")) & "', " & _
                "SMSUser = '" & MySqlHelper.EscapeString(If(SMSUser, "")) & "', " & _
                "SMSKennwort = '" & MySqlHelper.EscapeString(If(SMSKennwort, "")) & "', " & _
                "ASPNummer = " & ASPNummer & " " & _
                "WHERE Nummer = " & Nummer & ";"
        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes the row whose Nummer equals this object's Nummer; an object still at -1 produces
        ' "WHERE Nummer = -1".
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempshtmlemail WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function
#End Region


End Class
