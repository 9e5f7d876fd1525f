Imports altatec.Database.MySql, altatec.Database
Imports MySql.Data.MySqlClient

Public Class ticketdateien
    Inherits altatec.MVVM.EntitieBase

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(nummer As Long, _
    ticketnummer As Long, _
    datei As String, _
    dateiname As String, _
    tstamp As Date)
        _Nummer = nummer
        _TicketNummer = ticketnummer
        _Datei = datei
        _Dateiname = dateiname
        _TStamp = tstamp
    End Sub
#End Region

#Region "Felder"
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Nummer des Datensatzes
    ''' </summary>
    ''' <value>Nummer des Datensatzes</value>
    ''' <returns>Nummer des Datensatzes</returns>
    ''' <remarks>Ist die ID gleich -1, wird ein neuer Eintrag beim Update angelegt.
    ''' Ist die Nummer ungleich -1 und identisch mit einer Nummer in der Datenbank, wird ein Update durchgeführt.</remarks>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _TicketNummer As Long
    Public Property TicketNummer() As Long
        Get
            Return _TicketNummer
        End Get
        Set(value As Long)
            _TicketNummer = value
            Me.NotifyPropertyChanged("TicketNummer")
        End Set
    End Property

    Private _Datei As String
    Public Property Datei() As String
        Get
            Return _Datei
        End Get
        Set(value As String)
            _Datei = value
            Me.NotifyPropertyChanged("Datei")
        End Set
    End Property

    Private _Dateiname As String
    Public Property Dateiname() As String
        Get
            Return _Dateiname
        End Get
        Set(value As String)
            _Dateiname = value
            Me.NotifyPropertyChanged("Dateiname")
        End Set
    End Property

    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Gibt eine Liste von ticketdateien anhand der spezifizierten Bedingung zurück.
    ''' </summary>
    ''' <param name="sFelder">Der Feldname kann in jeder möglichen Groß-/Kleinschreibung erfolgen. Damit ein Instanzfeld einem Datenfeld zugeordnet werden kann,
    ''' muss der Name des Datenfeldes mit dem Namen des Instanzfeldes übereinstimmen.</param>
    ''' <param name="WhereBediengung">Bedingung der WHERE-Klausel, leer für alle Einträge.</param>
    ''' <returns>Eine Liste vom Type ticketdateien, die den spezifizierten Kriterien entsprechen.</returns>
    Public Function Getticketdateien(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of ticketdateien)

        Dim coll As New ObjectModel.ObservableCollection(Of ticketdateien)
        altatecClient.Init(Nothing)

        Dim SQLQuery As String = String.Empty

        Dim TeileFelder() As String = Split(sFelder.ToUpper.Replace("TICKETDATEIEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLQuery = "SELECT * FROM ticketdateien;"
            Else
                SQLQuery = String.Format("SELECT * FROM ticketdateien WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLQuery = String.Format("SELECT {0} FROM ticketdateien;", sFelder)
            Else
                SQLQuery = String.Format("SELECT {0} FROM ticketdateien WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQLQuery = String.Format("SELECT {0} FROM ticketdateien;", sFelder)
        Else
            SQLQuery = String.Format("SELECT {0} FROM ticketdateien WHERE {1}; ", sFelder, WhereBediengung)
        End If


        Using conToClone As DisposableContainer = altatec.Database.MySql.GetContainer(SQLQuery, Datenbank)
            If conToClone.Reader.HasRows = True Then
                While conToClone.Reader.Read
                    Dim tmp As New ticketdateien

                    If sFelder = "*" Then
                        If (conToClone.Reader.IsDBNull(0) = False) Then
                            tmp.Nummer = CLng(conToClone.Reader.Item("Nummer"))
                        End If
                        If (conToClone.Reader.IsDBNull(1) = False) Then
                            tmp.TicketNummer = CLng(conToClone.Reader.Item("TicketNummer"))
                        End If
                        If (conToClone.Reader.IsDBNull(2) = False) Then
                            tmp.Datei = conToClone.Reader.Item("Datei").ToString
                        End If
                        If (conToClone.Reader.IsDBNull(3) = False) Then
                            tmp.Dateiname = conToClone.Reader.Item("Dateiname").ToString
                        End If
                        If (conToClone.Reader.IsDBNull(4) = False) Then
                            tmp.TStamp = conToClone.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        For Each sDatenfeld In TeileFelder
                            Select Case sDatenfeld.Trim
                                Case "NUMMER"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Nummer")) = False) Then
                                        tmp.Nummer = CLng(conToClone.Reader.Item("Nummer"))
                                    End If
                                Case "TICKETNUMMER"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("TicketNummer")) = False) Then
                                        tmp.TicketNummer = CLng(conToClone.Reader.Item("TicketNummer"))
                                    End If
                                Case "DATEI"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Datei")) = False) Then
                                        tmp.Datei = conToClone.Reader.Item("Datei").ToString
                                    End If
                                Case "DATEINAME"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Dateiname")) = False) Then
                                        tmp.Dateiname = conToClone.Reader.Item("Dateiname").ToString
                                    End If
                                Case "TSTAMP"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("TStamp")) = False) Then
                                        tmp.TStamp = conToClone.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    tmp.Database = Datenbank

                    coll.Add(tmp)
                End While
            End If
        End Using
        Return coll
    End Function

    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("ticketdateien", "Nummer", Nummer, Datenbank)
        Dim sqlQuery As String = String.Empty

        If exists = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database).ZählerID("ticketdateien")
            sqlQuery = "INSERT INTO ticketdateien(Nummer, TicketNummer, Datei, Dateiname) " & _
                       "VALUES (" & Nummer & ", " & TicketNummer & ", '" & SqlText(Datei) & "', '" & SqlText(Dateiname) & "');"
        Else
            sqlQuery = "UPDATE ticketdateien SET " & "Nummer = " & Nummer & ", TicketNummer = " & TicketNummer & ", Datei = '" & SqlText(Datei) & "', Dateiname = '" & SqlText(Dateiname) & "' WHERE Nummer = " & Nummer & ";"
        End If

        Return CBool(altatec.Database.MySql.ExecuteNonQuery(sqlQuery, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Dim sqlQuery As String = "DELETE FROM ticketdateien WHERE Nummer = " & Nummer

        Return CBool(altatec.Database.MySql.ExecuteNonQuery(sqlQuery, Datenbank))

    End Function

    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(wert)
    End Function
#End Region
End Class
Public Class tkabgleich
    Inherits altatec.MVVM.EntitieBase

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(nummer As Long, _
    emisnummer As Long, _
    aspnummer As Long, _
    user As String, _
    name As String, _
    telefon As Integer, _
    mobil As Integer, _
    ptelefon As Integer, _
    pmobil As Integer, _
    palm As Integer, _
    tstamp As Date)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _ASPNummer = aspnummer
        _User = user
        _Name = name
        _Telefon = telefon
        _Mobil = mobil
        _PTelefon = ptelefon
        _PMobil = pmobil
        _Palm = palm
        _TStamp = tstamp
    End Sub
#End Region

#Region "Felder"
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Nummer des Datensatzes
    ''' </summary>
    ''' <value>Nummer des Datensatzes</value>
    ''' <returns>Nummer des Datensatzes</returns>
    ''' <remarks>Ist die ID gleich -1, wird ein neuer Eintrag beim Update angelegt.
    ''' Ist die Nummer ungleich -1 und identisch mit einer Nummer in der Datenbank, wird ein Update durchgeführt.</remarks>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _ALTATECNummer As Long
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Private _ASPNummer As Long
    Public Property ASPNummer() As Long
        Get
            Return _ASPNummer
        End Get
        Set(value As Long)
            _ASPNummer = value
            Me.NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Private _User As String
    Public Property User() As String
        Get
            Return _User
        End Get
        Set(value As String)
            _User = value
            Me.NotifyPropertyChanged("User")
        End Set
    End Property

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
            Me.NotifyPropertyChanged("Name")
        End Set
    End Property

    Private _Telefon As Integer
    Public Property Telefon() As Integer
        Get
            Return _Telefon
        End Get
        Set(value As Integer)
            _Telefon = value
            Me.NotifyPropertyChanged("Telefon")
        End Set
    End Property

    Private _Mobil As Integer
    Public Property Mobil() As Integer
        Get
            Return _Mobil
        End Get
        Set(value As Integer)
            _Mobil = value
            Me.NotifyPropertyChanged("Mobil")
        End Set
    End Property

    Private _PTelefon As Integer
    Public Property PTelefon() As Integer
        Get
            Return _PTelefon
        End Get
        Set(value As Integer)
            _PTelefon = value
            Me.NotifyPropertyChanged("PTelefon")
        End Set
    End Property

    Private _PMobil As Integer
    Public Property PMobil() As Integer
        Get
            Return _PMobil
        End Get
        Set(value As Integer)
            _PMobil = value
            Me.NotifyPropertyChanged("PMobil")
        End Set
    End Property

    Private _Palm As Integer
    Public Property Palm() As Integer
        Get
            Return _Palm
        End Get
        Set(value As Integer)
            _Palm = value
            Me.NotifyPropertyChanged("Palm")
        End Set
    End Property

    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Gibt eine Liste von tkabgleich anhand der spezifizierten Bedingung zurück.
    ''' </summary>
    ''' <param name="sFelder">Der Feldname kann in jeder möglichen Groß-/Kleinschreibung erfolgen. Damit ein Instanzfeld einem Datenfeld zugeordnet werden kann,
    ''' muss der Name des Datenfeldes mit dem Namen des Instanzfeldes übereinstimmen.</param>
    ''' <param name="WhereBediengung">Bedingung der WHERE-Klausel, leer für alle Einträge.</param>
    ''' <returns>Eine Liste vom Type tkabgleich, die den spezifizierten Kriterien entsprechen.</returns>
    Public Function Gettkabgleich(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of tkabgleich)

        Dim coll As New ObjectModel.ObservableCollection(Of tkabgleich)
        altatecClient.Init(Nothing)

        Dim SQLQuery As String = String.Empty

        Dim TeileFelder() As String = Split(sFelder.ToUpper.Replace("TKABGLEICH.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLQuery = "SELECT * FROM tkabgleich;"
            Else
                SQLQuery = String.Format("SELECT * FROM tkabgleich WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLQuery = String.Format("SELECT {0} FROM tkabgleich;", sFelder)
            Else
                SQLQuery = String.Format("SELECT {0} FROM tkabgleich WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQLQuery = String.Format("SELECT {0} FROM tkabgleich;", sFelder)
        Else
            SQLQuery = String.Format("SELECT {0} FROM tkabgleich WHERE {1}; ", sFelder, WhereBediengung)
        End If


        Using conToClone As DisposableContainer = altatec.Database.MySql.GetContainer(SQLQuery, Datenbank)
            If conToClone.Reader.HasRows = True Then
                While conToClone.Reader.Read
                    Dim tmp As New tkabgleich

                    If sFelder = "*" Then
                        If (conToClone.Reader.IsDBNull(0) = False) Then
                            tmp.Nummer = CLng(conToClone.Reader.Item("Nummer"))
                        End If
                        If (conToClone.Reader.IsDBNull(1) = False) Then
                            tmp.ALTATECNummer = CLng(conToClone.Reader.Item("ALTATECNummer"))
                        End If
                        If (conToClone.Reader.IsDBNull(2) = False) Then
                            tmp.ASPNummer = CLng(conToClone.Reader.Item("ASPNummer"))
                        End If
                        If (conToClone.Reader.IsDBNull(3) = False) Then
                            tmp.User = conToClone.Reader.Item("User").ToString
                        End If
                        If (conToClone.Reader.IsDBNull(4) = False) Then
                            tmp.Name = conToClone.Reader.Item("Name").ToString
                        End If
                        If (conToClone.Reader.IsDBNull(5) = False) Then
                            tmp.Telefon = CInt(conToClone.Reader.Item("Telefon"))
                        End If
                        If (conToClone.Reader.IsDBNull(6) = False) Then
                            tmp.Mobil = CInt(conToClone.Reader.Item("Mobil"))
                        End If
                        If (conToClone.Reader.IsDBNull(7) = False) Then
                            tmp.PTelefon = CInt(conToClone.Reader.Item("PTelefon"))
                        End If
                        If (conToClone.Reader.IsDBNull(8) = False) Then
                            tmp.PMobil = CInt(conToClone.Reader.Item("PMobil"))
                        End If
                        If (conToClone.Reader.IsDBNull(9) = False) Then
                            tmp.Palm = CInt(conToClone.Reader.Item("Palm"))
                        End If
                        If (conToClone.Reader.IsDBNull(10) = False) Then
                            tmp.TStamp = conToClone.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        For Each sDatenfeld In TeileFelder
                            Select Case sDatenfeld.Trim
                                Case "NUMMER"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Nummer")) = False) Then
                                        tmp.Nummer = CLng(conToClone.Reader.Item("Nummer"))
                                    End If
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("ALTATECNummer")) = False) Then
                                        tmp.ALTATECNummer = CLng(conToClone.Reader.Item("ALTATECNummer"))
                                    End If
                                Case "ASPNUMMER"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("ASPNummer")) = False) Then
                                        tmp.ASPNummer = CLng(conToClone.Reader.Item("ASPNummer"))
                                    End If
                                Case "USER"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("User")) = False) Then
                                        tmp.User = conToClone.Reader.Item("User").ToString
                                    End If
                                Case "NAME"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Name")) = False) Then
                                        tmp.Name = conToClone.Reader.Item("Name").ToString
                                    End If
                                Case "TELEFON"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Telefon")) = False) Then
                                        tmp.Telefon = CInt(conToClone.Reader.Item("Telefon"))
                                    End If
                                Case "MOBIL"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Mobil")) = False) Then
                                        tmp.Mobil = CInt(conToClone.Reader.Item("Mobil"))
                                    End If
                                Case "PTELEFON"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("PTelefon")) = False) Then
                                        tmp.PTelefon = CInt(conToClone.Reader.Item("PTelefon"))
                                    End If
                                Case "PMOBIL"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("PMobil")) = False) Then
                                        tmp.PMobil = CInt(conToClone.Reader.Item("PMobil"))
                                    End If
                                Case "PALM"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("Palm")) = False) Then
                                        tmp.Palm = CInt(conToClone.Reader.Item("Palm"))
                                    End If
                                Case "TSTAMP"
                                    If (conToClone.Reader.IsDBNull(conToClone.Reader.GetOrdinal("TStamp")) = False) Then
                                        tmp.TStamp = conToClone.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    tmp.Database = Datenbank

                    coll.Add(tmp)
                End While
            End If
        End Using
        Return coll
    End Function

    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("tkabgleich", "Nummer", Nummer, Datenbank)
        Dim sqlQuery As String = String.Empty

        If exists = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database).ZählerID("tkabgleich")
            sqlQuery = "INSERT INTO tkabgleich(Nummer, ALTATECNummer, ASPNummer, User, Name, Telefon, Mobil, PTelefon, PMobil, Palm) " & _
                       "VALUES (" & Nummer & ", " & ALTATECNummer & ", " & ASPNummer & ", '" & SqlText(User) & "', '" & SqlText(Name) & "', " & Telefon & ", " & Mobil & ", " & PTelefon & ", " & PMobil & ", " & Palm & ");"
        Else
            sqlQuery = "UPDATE tkabgleich SET " & "Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", ASPNummer = " & ASPNummer & ", User = '" & SqlText(User) & "', Name = '" & SqlText(Name) & "', Telefon = " & Telefon & ", Mobil = " & Mobil & ", PTelefon = " & PTelefon & ", PMobil = " & PMobil & ", Palm = " & Palm & " WHERE Nummer = " & Nummer & ";"
        End If

        Return CBool(altatec.Database.MySql.ExecuteNonQuery(sqlQuery, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Dim sqlQuery As String = "DELETE FROM tkabgleich WHERE Nummer = " & Nummer

        Return CBool(altatec.Database.MySql.ExecuteNonQuery(sqlQuery, Datenbank))

    End Function

    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(wert)
    End Function
#End Region
End Class
