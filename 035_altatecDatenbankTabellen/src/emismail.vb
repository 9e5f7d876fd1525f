Option Explicit On
Imports altatec.Database

''' <summary>
''' Holds one row of the emismail table, an account setup with SMTP and POP3 settings, as a bindable
''' object. Getemismail builds instances from a query. Update and Delete send the current property
''' values back, matched on Nummer.
''' </summary>
Public Class emismail
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 means the object has no stored key yet. Update swaps it for a ZählerID value before
    ''' inserting. Delete on such an object targets the row with Nummer = -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Username As String
    Private _SMTPServername As String
    Private _SMTPUsername As String
    Private _SMTPKennwort As String
    Private _SMTPAntwortAdresse As String
    Private _POP3Servername As String
    Private _POP3Username As String
    Private _POP3Kennwort As String
    Private _POP3Computer As String
    Private _KontoName As String
    ''' <summary>
    ''' AktivJN and AufServerLoeschenJN are plain integers. They are read without conversion checks
    ''' and written into SQL unquoted.
    ''' </summary>
    Private _AktivJN As Integer
    Private _AufServerLoeschenJN As Integer
    Private _TStamp As Date

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills all fields directly in parameter order, bypassing the setters, so no change
    ''' notifications fire. TStamp is accepted here even though Update never writes it.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal username As String, ByVal smtpservername As String, ByVal smtpusername As String, ByVal smtpkennwort As String, ByVal smtpantwortadresse As String, ByVal pop3servername As String, ByVal pop3username As String, ByVal pop3kennwort As String, ByVal pop3computer As String, ByVal kontoname As String, ByVal aktivjn As Integer, ByVal aufserverloeschenjn As Integer, ByVal tstamp As Date)
        _Nummer = nummer
        _Username = username
        _SMTPServername = smtpservername
        _SMTPUsername = smtpusername
        _SMTPKennwort = smtpkennwort
        _SMTPAntwortAdresse = smtpantwortadresse
        _POP3Servername = pop3servername
        _POP3Username = pop3username
        _POP3Kennwort = pop3kennwort
        _POP3Computer = pop3computer
        _KontoName = kontoname
        _AktivJN = aktivjn
        _AufServerLoeschenJN = aufserverloeschenjn
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Every property stores the value and then calls NotifyPropertyChanged with its own name,
    ''' which lets bound views refresh.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal Wert As Long)
            _Nummer = Wert
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal Wert As String)
            _Username = Wert
            NotifyPropertyChanged("Username")
        End Set
    End Property


    Public Property SMTPServername() As String
        Get
            Return _SMTPServername
        End Get
        Set(ByVal Wert As String)
            _SMTPServername = Wert
            NotifyPropertyChanged("SMTPServername")
        End Set
    End Property


    Public Property SMTPUsername() As String
        Get
            Return _SMTPUsername
        End Get
        Set(ByVal Wert As String)
            _SMTPUsername = Wert
            NotifyPropertyChanged("SMTPUsername")
        End Set
    End Property


    Public Property SMTPKennwort() As String
        Get
            Return _SMTPKennwort
        End Get
        Set(ByVal Wert As String)
            _SMTPKennwort = Wert
            NotifyPropertyChanged("SMTPKennwort")
        End Set
    End Property


    Public Property SMTPAntwortAdresse() As String
        Get
            Return _SMTPAntwortAdresse
        End Get
        Set(ByVal Wert As String)
            _SMTPAntwortAdresse = Wert
            NotifyPropertyChanged("SMTPAntwortAdresse")
        End Set
    End Property


    Public Property POP3Servername() As String
        Get
            Return _POP3Servername
        End Get
        Set(ByVal Wert As String)
            _POP3Servername = Wert
            NotifyPropertyChanged("POP3Servername")
        End Set
    End Property


    Public Property POP3Username() As String
        Get
            Return _POP3Username
        End Get
        Set(ByVal Wert As String)
            _POP3Username = Wert
            NotifyPropertyChanged("POP3Username")
        End Set
    End Property


    Public Property POP3Kennwort() As String
        Get
            Return _POP3Kennwort
        End Get
        Set(ByVal Wert As String)
            _POP3Kennwort = Wert
            NotifyPropertyChanged("POP3Kennwort")
        End Set
    End Property


    Public Property POP3Computer() As String
        Get
            Return _POP3Computer
        End Get
        Set(ByVal Wert As String)
            _POP3Computer = Wert
            NotifyPropertyChanged("POP3Computer")
        End Set
    End Property


    Public Property KontoName() As String
        Get
            Return _KontoName
        End Get
        Set(ByVal Wert As String)
            _KontoName = Wert
            NotifyPropertyChanged("KontoName")
        End Set
    End Property


    ''' <summary>
    ''' Any integer is accepted. No range check is made before the value is saved.
    ''' </summary>
    Public Property AktivJN() As Integer
        Get
            Return _AktivJN
        End Get
        Set(ByVal Wert As Integer)
            _AktivJN = Wert
            NotifyPropertyChanged("AktivJN")
        End Set
    End Property

    Public Property AufServerLoeschenJN() As Integer
        Get
            Return _AufServerLoeschenJN
        End Get
        Set(ByVal Wert As Integer)
            _AufServerLoeschenJN = Wert
            NotifyPropertyChanged("AufServerLoeschenJN")
        End Set
    End Property

    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal Wert As Date)
            _TStamp = Wert
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Returns a fresh collection with one object per row, or an empty collection when there are no
    ''' rows. sFelder must not be Nothing because ToUpper is called on it. WhereBediengung goes into
    ''' the SQL text exactly as given.
    ''' </summary>
    Public Function Getemismail(ByVal sFelder As String, _
                        ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of emismail)

        Dim Reihe As New ObjectModel.ObservableCollection(Of emismail)
        Call altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Feldliste only maps result columns back to properties, so the "EMISMAIL." prefix is
        ' removed here but stays in the SQL. Example: "emismail.KontoName,AktivJN" becomes
        ' KONTONAME and AKTIVJN.
        Dim Feldliste() As String = Split(sFelder.ToUpper.Replace("EMISMAIL.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM emismail;"
            Else
                sSQL = String.Format("SELECT * FROM emismail WHERE {0}; ", WhereBediengung)
            End If
        Else ' Expertenmodus;-)
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM emismail;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM emismail WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This builds the statement that is executed. Nothing or an empty WhereBediengung drops
        ' the WHERE clause, since VB's = treats Nothing as "". Example: sFelder "*" with
        ' WhereBediengung "AktivJN = 1" gives "SELECT * FROM emismail WHERE AktivJN = 1; ".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM emismail;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM emismail WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using DB As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' Without rows the loop is skipped and the empty collection is returned.
            If DB.Reader.HasRows Then
                Do While DB.Reader.Read
                    Dim newemismail As New emismail
                    ' Only the exact text "*" takes this branch. The null checks use positions 0
                    ' to 13 while the values are fetched by name. They agree only when the table's
                    ' columns are ordered as the properties are declared, from Nummer through
                    ' TStamp.
                    If sFelder = "*" Then
                        If Not DB.Reader.IsDBNull(0) Then newemismail.Nummer = DB.Reader("Nummer")
                        If Not DB.Reader.IsDBNull(1) Then newemismail.Username = DB.Reader("Username").ToString
                        If Not DB.Reader.IsDBNull(2) Then newemismail.SMTPServername = DB.Reader("SMTPServername").ToString
                        If Not DB.Reader.IsDBNull(3) Then newemismail.SMTPUsername = DB.Reader("SMTPUsername").ToString
                        If Not DB.Reader.IsDBNull(4) Then newemismail.SMTPKennwort = DB.Reader("SMTPKennwort").ToString
                        If Not DB.Reader.IsDBNull(5) Then newemismail.SMTPAntwortAdresse = DB.Reader("SMTPAntwortAdresse").ToString
                        If Not DB.Reader.IsDBNull(6) Then newemismail.POP3Servername = DB.Reader("POP3Servername").ToString
                        If Not DB.Reader.IsDBNull(7) Then newemismail.POP3Username = DB.Reader("POP3Username").ToString
                        If Not DB.Reader.IsDBNull(8) Then newemismail.POP3Kennwort = DB.Reader("POP3Kennwort").ToString
                        If Not DB.Reader.IsDBNull(9) Then newemismail.POP3Computer = DB.Reader("POP3Computer").ToString
                        If Not DB.Reader.IsDBNull(10) Then newemismail.KontoName = DB.Reader("KontoName").ToString
                        ' The value is assigned without an explicit conversion, so the column must
                        ' hold something that converts to Integer.
                        If Not DB.Reader.IsDBNull(11) Then newemismail.AktivJN = DB.Reader("AktivJN")
                        If Not DB.Reader.IsDBNull(12) Then newemismail.AufServerLoeschenJN = DB.Reader("AufServerLoeschenJN")
                        If Not DB.Reader.IsDBNull(13) Then newemismail.TStamp = DB.Reader.GetDateTime("TStamp")
                    Else ' Expertenmodus
                        ' Each listed name is trimmed and compared in upper case. Names without a
                        ' matching case are skipped, and the property keeps its default. A padded
                        ' " * " lands here, matches nothing, and yields objects with only default
                        ' values.
                        For Each Feld As String In Feldliste
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) = False Then newemismail.Nummer = DB.Reader("Nummer")
                                Case "USERNAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Username")) = False Then newemismail.Username = DB.Reader("Username").ToString
                                Case "SMTPSERVERNAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SMTPServername")) = False Then newemismail.SMTPServername = DB.Reader("SMTPServername").ToString
                                Case "SMTPUSERNAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SMTPUsername")) = False Then newemismail.SMTPUsername = DB.Reader("SMTPUsername").ToString
                                Case "SMTPKENNWORT"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SMTPKennwort")) = False Then newemismail.SMTPKennwort = DB.Reader("SMTPKennwort").ToString
                                Case "SMTPANTWORTADRESSE"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SMTPAntwortAdresse")) = False Then newemismail.SMTPAntwortAdresse = DB.Reader("SMTPAntwortAdresse").ToString
                                Case "POP3SERVERNAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("POP3Servername")) = False Then newemismail.POP3Servername = DB.Reader("POP3Servername").ToString
                                Case "POP3USERNAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("POP3Username")) = False Then newemismail.POP3Username = DB.Reader("POP3Username").ToString
                                Case "POP3KENNWORT"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("POP3Kennwort")) = False Then newemismail.POP3Kennwort = DB.Reader("POP3Kennwort").ToString
                                Case "POP3COMPUTER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("POP3Computer")) = False Then newemismail.POP3Computer = DB.Reader("POP3Computer").ToString
                                Case "KONTONAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KontoName")) = False Then newemismail.KontoName = DB.Reader("KontoName").ToString
                                Case "AKTIVJN"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AktivJN")) = False Then newemismail.AktivJN = DB.Reader("AktivJN")
                                Case "AUFSERVERLOESCHENJN"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AufServerLoeschenJN")) = False Then newemismail.AufServerLoeschenJN = DB.Reader("AufServerLoeschenJN")
                                Case "TSTAMP"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) = False Then newemismail.TStamp = DB.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Each object returned carries the Database passed in.
                    newemismail.Database = Datenbank
                    Reihe.Add(newemismail)
                Loop
            End If
        End Using

        Return Reihe

    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so an unset text property, a password field included, is
    ''' saved as ''. Backslashes and single quotes are doubled for use inside quotes. Example: x'y\z
    ''' becomes x''y\\z.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return Wert.Replace("\", "\\").Replace("'", "''")
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean

        ' existsRecord's result decides the branch: False together with AnlegenWennNeu True
        ' produces an INSERT, and every other combination produces an UPDATE.
        Dim NeuerRecord As Boolean = altatec.Database.MySql.existsRecord("emismail", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        If NeuerRecord = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' With Datenbank Nothing, a new Database instance supplies the counter. Setting
                ' the property keeps the new key on this object and raises a change notification.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("emismail")
            End If
            ' All eleven text columns pass through SqlText and are quoted. The two integer flags
            ' are appended unquoted. TStamp is left out, so this method never writes it.
            sSQL = "INSERT INTO emismail(" & _
            "Nummer, Username, SMTPServername, SMTPUsername, SMTPKennwort, SMTPAntwortAdresse, POP3Servername, POP3Username, POP3Kennwort, POP3Computer, KontoName, AktivJN, AufServerLoeschenJN) " & _
            "VALUES (" & Nummer & ", " & _
            "'" & SqlText(Username) & "', " & _
            "'" & SqlText(SMTPServername) & "', " & _
            "'" & SqlText(SMTPUsername) & "', " & _
            "'" & SqlText(SMTPKennwort) & "', " & _
            "'" & SqlText(SMTPAntwortAdresse) & "', " & _
            "'" & SqlText(POP3Servername) & "', " & _
            "'" & SqlText(POP3Username) & "', " & _
            "'" & SqlText(POP3Kennwort) & "', " & _
            "'" & SqlText(POP3Computer) & "', " & _
            "'" & SqlText(KontoName) & "', " & _
            "" & AktivJN & ", " & _
            "" & AufServerLoeschenJN & ");"
        Else
            ' This also runs when AnlegenWennNeu is False. A Nummer that exists in no row then
            ' changes nothing. Every column except TStamp is overwritten with the current property
            ' value.
            sSQL = "UPDATE emismail SET " & _
            "Nummer = " & Nummer & ", " & _
            "Username = '" & SqlText(Username) & "', " & _
            "SMTPServername = '" & SqlText(SMTPServername) & "', " & _
            "SMTPUsername = '" & SqlText(SMTPUsername) & "', " & _
            "SMTPKennwort = '" & SqlText(SMTPKennwort) & "', " & _
            "SMTPAntwortAdresse = '" & SqlText(SMTPAntwortAdresse) & "', " & _
            "POP3Servername = '" & SqlText(POP3Servername) & "', " & _
            "POP3Username = '" & SqlText(POP3Username) & "', " & _
            "POP3Kennwort = '" & SqlText(POP3Kennwort) & "', " & _
            "POP3Computer = '" & SqlText(POP3Computer) & "', " & _
            "KontoName = '" & SqlText(KontoName) & "', " & _
            "AktivJN = " & AktivJN & ", " & _
            "AufServerLoeschenJN = " & AufServerLoeschenJN & " " & _
            "WHERE Nummer = " & Nummer & ";"
        End If
        ' The ExecuteNonQuery result goes through Convert.ToBoolean, so a numeric 0 yields False
        ' and any other number True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Deletes the row with this object's Nummer. The object keeps its values and its key
    ''' afterwards.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM emismail " & _
                                    "WHERE Nummer = " & Nummer, Datenbank))
    End Function
End Class
