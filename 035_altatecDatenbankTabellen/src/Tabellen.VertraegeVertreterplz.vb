Public Class vertraege
    Inherits altatec.MVVM.EntitieBase
    Private _Nummer As Long = -1
    Private _ALTATECNummer As Long
    Private _Vertragsnummer As String
    Private _Beginn As DateTime
    Private _Ablauf As DateTime
    Private _Produktpartner As String
    Private _Betrag As Double
    Private _Einlage As Double
    Private _Bemerkungen As String
    Private _Inaktiv As Integer
    Private _ASP As String
    Private _TStamp As DateTime
    Private _Zahlweise As String
    Private _Vertragsart As String

    Public Sub New()

    End Sub
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal vertragsnummer As String, ByVal beginn As DateTime, ByVal ablauf As DateTime, ByVal produktpartner As String, ByVal betrag As Double, ByVal einlage As Double, ByVal bemerkungen As String, ByVal inaktiv As Integer, ByVal asp As String, ByVal tstamp As DateTime, ByVal zahlweise As String, ByVal vertragsart As String)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Vertragsnummer = vertragsnummer
        _Beginn = beginn
        _Ablauf = ablauf
        _Produktpartner = produktpartner
        _Betrag = betrag
        _Einlage = einlage
        _Bemerkungen = bemerkungen
        _Inaktiv = inaktiv
        _ASP = asp
        _TStamp = tstamp
        _Zahlweise = zahlweise
        _Vertragsart = vertragsart
    End Sub

    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            MyBase.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Public Property Vertragsnummer() As String
        Get
            Return _Vertragsnummer
        End Get
        Set(value As String)
            _Vertragsnummer = value
            MyBase.NotifyPropertyChanged("Vertragsnummer")
        End Set
    End Property
    Public Property Beginn() As DateTime
        Get
            Return _Beginn
        End Get
        Set(value As DateTime)
            _Beginn = value
            MyBase.NotifyPropertyChanged("Beginn")
        End Set
    End Property
    Public Property Ablauf() As DateTime
        Get
            Return _Ablauf
        End Get
        Set(value As DateTime)
            _Ablauf = value
            MyBase.NotifyPropertyChanged("Ablauf")
        End Set
    End Property
    Public Property Produktpartner() As String
        Get
            Return _Produktpartner
        End Get
        Set(value As String)
            _Produktpartner = value
            MyBase.NotifyPropertyChanged("Produktpartner")
        End Set
    End Property
    Public Property Betrag() As Double
        Get
            Return _Betrag
        End Get
        Set(value As Double)
            _Betrag = value
            MyBase.NotifyPropertyChanged("Betrag")
        End Set
    End Property
    Public Property Einlage() As Double
        Get
            Return _Einlage
        End Get
        Set(value As Double)
            _Einlage = value
            MyBase.NotifyPropertyChanged("Einlage")
        End Set
    End Property
    Public Property Bemerkungen() As String
        Get
            Return _Bemerkungen
        End Get
        Set(value As String)
            _Bemerkungen = value
            MyBase.NotifyPropertyChanged("Bemerkungen")
        End Set
    End Property
    Public Property Inaktiv() As Integer
        Get
            Return _Inaktiv
        End Get
        Set(value As Integer)
            _Inaktiv = value
            MyBase.NotifyPropertyChanged("Inaktiv")
        End Set
    End Property
    Public Property ASP() As String
        Get
            Return _ASP
        End Get
        Set(value As String)
            _ASP = value
            MyBase.NotifyPropertyChanged("ASP")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property Zahlweise() As String
        Get
            Return _Zahlweise
        End Get
        Set(value As String)
            _Zahlweise = value
            MyBase.NotifyPropertyChanged("Zahlweise")
        End Set
    End Property
    Public Property Vertragsart() As String
        Get
            Return _Vertragsart
        End Get
        Set(value As String)
            _Vertragsart = value
            MyBase.NotifyPropertyChanged("Vertragsart")
        End Set
    End Property

    Public Function Getvertraege(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of vertraege)
        Dim liste As New ObjectModel.ObservableCollection(Of vertraege)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("VERTRAEGE.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM vertraege;"
            Else
                sql = String.Format("SELECT * FROM vertraege WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM vertraege;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM vertraege WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM vertraege;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM vertraege WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using Dr As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If Dr.Reader.HasRows Then
                Do While Dr.Reader.Read
                    Dim neuesObjekt As New vertraege
                    If sFelder = "*" Then
                        If Dr.Reader.IsDBNull(0) = False Then
                            neuesObjekt.Nummer = CLng(Dr.Reader("Nummer"))
                        End If
                        If Dr.Reader.IsDBNull(1) = False Then
                            neuesObjekt.ALTATECNummer = CLng(Dr.Reader("ALTATECNummer"))
                        End If
                        If Dr.Reader.IsDBNull(2) = False Then
                            neuesObjekt.Vertragsnummer = Dr.Reader("Vertragsnummer").ToString()
                        End If
                        If Dr.Reader.IsDBNull(3) = False Then
                            neuesObjekt.Beginn = Dr.Reader.GetDateTime("Beginn")
                        End If
                        If Dr.Reader.IsDBNull(4) = False Then
                            neuesObjekt.Ablauf = Dr.Reader.GetDateTime("Ablauf")
                        End If
                        If Dr.Reader.IsDBNull(5) = False Then
                            neuesObjekt.Produktpartner = Dr.Reader("Produktpartner").ToString()
                        End If
                        If Dr.Reader.IsDBNull(6) = False Then
                            neuesObjekt.Betrag = CDbl(Dr.Reader("Betrag"))
                        End If
                        If Dr.Reader.IsDBNull(7) = False Then
                            neuesObjekt.Einlage = CDbl(Dr.Reader("Einlage"))
                        End If
                        If Dr.Reader.IsDBNull(8) = False Then
                            neuesObjekt.Bemerkungen = Dr.Reader("Bemerkungen").ToString()
                        End If
                        If Dr.Reader.IsDBNull(9) = False Then
                            neuesObjekt.Inaktiv = CInt(Dr.Reader("Inaktiv"))
                        End If
                        If Dr.Reader.IsDBNull(10) = False Then
                            neuesObjekt.ASP = Dr.Reader("ASP").ToString()
                        End If
                        If Dr.Reader.IsDBNull(11) = False Then
                            neuesObjekt.TStamp = Dr.Reader.GetDateTime("TStamp")
                        End If
                        If Dr.Reader.IsDBNull(12) = False Then
                            neuesObjekt.Zahlweise = Dr.Reader("Zahlweise").ToString()
                        End If
                        If Dr.Reader.IsDBNull(13) = False Then
                            neuesObjekt.Vertragsart = Dr.Reader("Vertragsart").ToString()
                        End If
                    Else
                        For Each Feld In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Nummer")) Then neuesObjekt.Nummer = CLng(Dr.Reader("Nummer"))
                                Case "ALTATECNUMMER"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("ALTATECNummer")) Then neuesObjekt.ALTATECNummer = CLng(Dr.Reader("ALTATECNummer"))
                                Case "VERTRAGSNUMMER"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Vertragsnummer")) Then neuesObjekt.Vertragsnummer = Dr.Reader("Vertragsnummer").ToString()
                                Case "BEGINN"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Beginn")) Then neuesObjekt.Beginn = Dr.Reader.GetDateTime("Beginn")
                                Case "ABLAUF"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Ablauf")) Then neuesObjekt.Ablauf = Dr.Reader.GetDateTime("Ablauf")
                                Case "PRODUKTPARTNER"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Produktpartner")) Then neuesObjekt.Produktpartner = Dr.Reader("Produktpartner").ToString()
                                Case "BETRAG"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Betrag")) Then neuesObjekt.Betrag = CDbl(Dr.Reader("Betrag"))
                                Case "EINLAGE"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Einlage")) Then neuesObjekt.Einlage = CDbl(Dr.Reader("Einlage"))
                                Case "BEMERKUNGEN"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Bemerkungen")) Then neuesObjekt.Bemerkungen = Dr.Reader("Bemerkungen").ToString()
                                Case "INAKTIV"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Inaktiv")) Then neuesObjekt.Inaktiv = CInt(Dr.Reader("Inaktiv"))
                                Case "ASP"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("ASP")) Then neuesObjekt.ASP = Dr.Reader("ASP").ToString()
                                Case "TSTAMP"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("TStamp")) Then neuesObjekt.TStamp = Dr.Reader.GetDateTime("TStamp")
                                Case "ZAHLWEISE"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Zahlweise")) Then neuesObjekt.Zahlweise = Dr.Reader("Zahlweise").ToString()
                                Case "VERTRAGSART"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Vertragsart")) Then neuesObjekt.Vertragsart = Dr.Reader("Vertragsart").ToString()
                            End Select
                        Next
                    End If
                    neuesObjekt.Database = Datenbank
                    liste.Add(neuesObjekt)
                Loop
            End If
        End Using
        Return liste
    End Function
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("vertraege", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("vertraege")
            sql = "INSERT INTO vertraege(Nummer, ALTATECNummer, Vertragsnummer, Beginn, Ablauf, Produktpartner, Betrag, Einlage, Bemerkungen, Inaktiv, ASP, Zahlweise, Vertragsart) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(Vertragsnummer) & "', '" & Beginn.ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture) & "', '" & Ablauf.ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture) & "', '" & SqlText(Produktpartner) & "', " & Betrag.ToString(Global.System.Globalization.CultureInfo.InvariantCulture) & ", " & Einlage.ToString(Global.System.Globalization.CultureInfo.InvariantCulture) & ", '" & SqlText(Bemerkungen) & "', " & Inaktiv & ", '" & SqlText(ASP) & "', '" & SqlText(Zahlweise) & "', '" & SqlText(Vertragsart) & "');"
        Else
            sql = "UPDATE vertraege SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Vertragsnummer = '" & SqlText(Vertragsnummer) & "', Beginn = '" & Beginn.ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture) & "', Ablauf = '" & Ablauf.ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture) & "', Produktpartner = '" & SqlText(Produktpartner) & "', Betrag = " & Betrag.ToString(Global.System.Globalization.CultureInfo.InvariantCulture) & ", Einlage = " & Einlage.ToString(Global.System.Globalization.CultureInfo.InvariantCulture) & ", Bemerkungen = '" & SqlText(Bemerkungen) & "', Inaktiv = " & Inaktiv & ", ASP = '" & SqlText(ASP) & "', Zahlweise = '" & SqlText(Zahlweise) & "', Vertragsart = '" & SqlText(Vertragsart) & "' WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM vertraege WHERE Nummer = " & Nummer, Datenbank))
    End Function
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function
End Class
Public Class vertreterplz
    Inherits altatec.MVVM.EntitieBase
    Private _Nummer As Long = -1
    Private _Vertreter As String
    Private _PLZ As String
    Private _Land As String
    Private _TStamp As DateTime

    Public Sub New()

    End Sub
    Public Sub New(ByVal nummer As Long, ByVal vertreter As String, ByVal plz As String, ByVal land As String, ByVal tstamp As DateTime)
        _Nummer = nummer
        _Vertreter = vertreter
        _PLZ = plz
        _Land = land
        _TStamp = tstamp
    End Sub

    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Vertreter() As String
        Get
            Return _Vertreter
        End Get
        Set(value As String)
            _Vertreter = value
            MyBase.NotifyPropertyChanged("Vertreter")
        End Set
    End Property
    Public Property PLZ() As String
        Get
            Return _PLZ
        End Get
        Set(value As String)
            _PLZ = value
            MyBase.NotifyPropertyChanged("PLZ")
        End Set
    End Property
    Public Property Land() As String
        Get
            Return _Land
        End Get
        Set(value As String)
            _Land = value
            MyBase.NotifyPropertyChanged("Land")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Function Getvertreterplz(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of vertreterplz)
        Dim liste As New ObjectModel.ObservableCollection(Of vertreterplz)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("VERTRETERPLZ.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM vertreterplz;"
            Else
                sql = String.Format("SELECT * FROM vertreterplz WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM vertreterplz;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM vertreterplz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM vertreterplz;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM vertreterplz WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using Dr As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If Dr.Reader.HasRows Then
                Do While Dr.Reader.Read
                    Dim neuesObjekt As New vertreterplz
                    If sFelder = "*" Then
                        If Dr.Reader.IsDBNull(0) = False Then
                            neuesObjekt.Nummer = CLng(Dr.Reader("Nummer"))
                        End If
                        If Dr.Reader.IsDBNull(1) = False Then
                            neuesObjekt.Vertreter = Dr.Reader("Vertreter").ToString()
                        End If
                        If Dr.Reader.IsDBNull(2) = False Then
                            neuesObjekt.PLZ = Dr.Reader("PLZ").ToString()
                        End If
                        If Dr.Reader.IsDBNull(3) = False Then
                            neuesObjekt.Land = Dr.Reader("Land").ToString()
                        End If
                        If Dr.Reader.IsDBNull(4) = False Then
                            neuesObjekt.TStamp = Dr.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        For Each Feld In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Nummer")) Then neuesObjekt.Nummer = CLng(Dr.Reader("Nummer"))
                                Case "VERTRETER"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Vertreter")) Then neuesObjekt.Vertreter = Dr.Reader("Vertreter").ToString()
                                Case "PLZ"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("PLZ")) Then neuesObjekt.PLZ = Dr.Reader("PLZ").ToString()
                                Case "LAND"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("Land")) Then neuesObjekt.Land = Dr.Reader("Land").ToString()
                                Case "TSTAMP"
                                    If Not Dr.Reader.IsDBNull(Dr.Reader.GetOrdinal("TStamp")) Then neuesObjekt.TStamp = Dr.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    neuesObjekt.Database = Datenbank
                    liste.Add(neuesObjekt)
                Loop
            End If
        End Using
        Return liste
    End Function
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("vertreterplz", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("vertreterplz")
            sql = "INSERT INTO vertreterplz(Nummer, Vertreter, PLZ, Land) VALUES (" & Nummer & ", '" & SqlText(Vertreter) & "', '" & SqlText(PLZ) & "', '" & SqlText(Land) & "');"
        Else
            sql = "UPDATE vertreterplz SET Nummer = " & Nummer & ", Vertreter = '" & SqlText(Vertreter) & "', PLZ = '" & SqlText(PLZ) & "', Land = '" & SqlText(Land) & "' WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM vertreterplz WHERE Nummer = " & Nummer, Datenbank))
    End Function
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function
End Class
