Public Class egeko_pos
    Inherits altatec.MVVM.EntitieBase
    Private _Nummer As Int64 = -1
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _EgekoKopfNummer As Int64
    Public Property EgekoKopfNummer() As Int64
        Get
            Return _EgekoKopfNummer
        End Get
        Set(value As Int64)
            _EgekoKopfNummer = value
            NotifyPropertyChanged("EgekoKopfNummer")
        End Set
    End Property

    Private _ALTATECAngebotPosNummer As Int64
    Public Property ALTATECAngebotPosNummer() As Int64
        Get
            Return _ALTATECAngebotPosNummer
        End Get
        Set(value As Int64)
            _ALTATECAngebotPosNummer = value
            NotifyPropertyChanged("ALTATECAngebotPosNummer")
        End Set
    End Property

    Private _additional_fee As Int64
    Public Property additional_fee() As Int64
        Get
            Return _additional_fee
        End Get
        Set(value As Int64)
            _additional_fee = value
            NotifyPropertyChanged("additional_fee")
        End Set
    End Property

    Private _additional_payment As Double
    Public Property additional_payment() As Double
        Get
            Return _additional_payment
        End Get
        Set(value As Double)
            _additional_payment = value
            NotifyPropertyChanged("additional_payment")
        End Set
    End Property

    Private _hmv_number As String
    Public Property hmv_number() As String
        Get
            Return _hmv_number
        End Get
        Set(value As String)
            _hmv_number = value
            NotifyPropertyChanged("hmv_number")
        End Set
    End Property

    Private _own_contribution As Double
    Public Property own_contribution() As Double
        Get
            Return _own_contribution
        End Get
        Set(value As Double)
            _own_contribution = value
            NotifyPropertyChanged("own_contribution")
        End Set
    End Property

    Private _pharma_central_number As String
    Public Property pharma_central_number() As String
        Get
            Return _pharma_central_number
        End Get
        Set(value As String)
            _pharma_central_number = value
            NotifyPropertyChanged("pharma_central_number")
        End Set
    End Property

    Private _service_indicator As String
    Public Property service_indicator() As String
        Get
            Return _service_indicator
        End Get
        Set(value As String)
            _service_indicator = value
            NotifyPropertyChanged("service_indicator")
        End Set
    End Property

    Private _legs As String
    Public Property legs() As String
        Get
            Return _legs
        End Get
        Set(value As String)
            _legs = value
            NotifyPropertyChanged("legs")
        End Set
    End Property

    Private _serial_number As String
    Public Property serial_number() As String
        Get
            Return _serial_number
        End Get
        Set(value As String)
            _serial_number = value
            NotifyPropertyChanged("serial_number")
        End Set
    End Property

    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Private _supply_period_from As Date
    Public Property supply_period_from() As Date
        Get
            Return _supply_period_from
        End Get
        Set(value As Date)
            _supply_period_from = value
            NotifyPropertyChanged("supply_period_from")
        End Set
    End Property

    Private _supply_period_until As Date
    Public Property supply_period_until() As Date
        Get
            Return _supply_period_until
        End Get
        Set(value As Date)
            _supply_period_until = value
            NotifyPropertyChanged("supply_period_until")
        End Set
    End Property

    Private _pool_number As String
    Public Property pool_number() As String
        Get
            Return _pool_number
        End Get
        Set(value As String)
            _pool_number = value
            NotifyPropertyChanged("pool_number")
        End Set
    End Property

    Private _edv_number As String
    Public Property edv_number() As String
        Get
            Return _edv_number
        End Get
        Set(value As String)
            _edv_number = value
            NotifyPropertyChanged("edv_number")
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(nummer As Int64, egekokopfnummer As Int64, emisangebotposnummer As Int64, additional_fee As Int64, additional_payment As Double, hmv_number As String, own_contribution As Double, pharma_central_number As String, service_indicator As String, legs As String, serial_number As String, tstamp As Date, supply_period_from As Date, supply_period_until As Date, pool_number As String, edv_number As String)
        Me._Nummer = nummer
        Me._EgekoKopfNummer = egekokopfnummer
        Me._ALTATECAngebotPosNummer = emisangebotposnummer
        Me._additional_fee = additional_fee
        Me._additional_payment = additional_payment
        Me._hmv_number = hmv_number
        Me._own_contribution = own_contribution
        Me._pharma_central_number = pharma_central_number
        Me._service_indicator = service_indicator
        Me._legs = legs
        Me._serial_number = serial_number
        Me._TStamp = tstamp
        Me._supply_period_from = supply_period_from
        Me._supply_period_until = supply_period_until
        Me._pool_number = pool_number
        Me._edv_number = edv_number
    End Sub


    Public Function Getegeko_pos(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of egeko_pos)
        Dim result As New ObjectModel.ObservableCollection(Of egeko_pos)
        altatecClient.Init(Nothing)
        Dim SQLSelect As String = String.Empty
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("EGEKO_POS.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLSelect = "SELECT * FROM egeko_pos;"
            Else
                SQLSelect = String.Format("SELECT * FROM egeko_pos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLSelect = String.Format("SELECT {0} FROM egeko_pos;", sFelder)
            Else
                SQLSelect = String.Format("SELECT {0} FROM egeko_pos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQLSelect = String.Format("SELECT {0} FROM egeko_pos;", sFelder)
        Else
            SQLSelect = String.Format("SELECT {0} FROM egeko_pos WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using cmd As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLSelect, Datenbank)
            If cmd.Reader.HasRows Then
                Do While cmd.Reader.Read
                    Dim newegeko_pos As New egeko_pos
                    If sFelder = "*" Then
                        If Not cmd.Reader.IsDBNull(0) Then
                            newegeko_pos.Nummer = cmd.Reader.Item("Nummer")
                        End If
                        If Not cmd.Reader.IsDBNull(1) Then
                            newegeko_pos.EgekoKopfNummer = cmd.Reader.Item("EgekoKopfNummer")
                        End If
                        If Not cmd.Reader.IsDBNull(2) Then
                            newegeko_pos.ALTATECAngebotPosNummer = cmd.Reader.Item("ALTATECAngebotPosNummer")
                        End If
                        If Not cmd.Reader.IsDBNull(3) Then
                            newegeko_pos.additional_fee = cmd.Reader.Item("additional_fee")
                        End If
                        If Not cmd.Reader.IsDBNull(4) Then
                            newegeko_pos.additional_payment = cmd.Reader.Item("additional_payment")
                        End If
                        If Not cmd.Reader.IsDBNull(5) Then
                            newegeko_pos.hmv_number = cmd.Reader.Item("hmv_number").ToString
                        End If
                        If Not cmd.Reader.IsDBNull(6) Then
                            newegeko_pos.own_contribution = cmd.Reader.Item("own_contribution")
                        End If
                        If Not cmd.Reader.IsDBNull(7) Then
                            newegeko_pos.pharma_central_number = cmd.Reader.Item("pharma_central_number").ToString
                        End If
                        If Not cmd.Reader.IsDBNull(8) Then
                            newegeko_pos.service_indicator = cmd.Reader.Item("service_indicator").ToString
                        End If
                        If Not cmd.Reader.IsDBNull(9) Then
                            newegeko_pos.legs = cmd.Reader.Item("legs").ToString
                        End If
                        If Not cmd.Reader.IsDBNull(10) Then
                            newegeko_pos.serial_number = cmd.Reader.Item("serial_number").ToString
                        End If
                        If Not cmd.Reader.IsDBNull(11) Then
                            newegeko_pos.TStamp = cmd.Reader.GetDateTime("TStamp")
                        End If
                        If Not cmd.Reader.IsDBNull(12) Then
                            newegeko_pos.supply_period_from = cmd.Reader.GetDateTime("supply_period_from")
                        End If
                        If Not cmd.Reader.IsDBNull(13) Then
                            newegeko_pos.supply_period_until = cmd.Reader.GetDateTime("supply_period_until")
                        End If
                        If Not cmd.Reader.IsDBNull(14) Then
                            newegeko_pos.pool_number = cmd.Reader.Item("pool_number").ToString
                        End If
                        If Not cmd.Reader.IsDBNull(15) Then
                            newegeko_pos.edv_number = cmd.Reader.Item("edv_number").ToString
                        End If
                    Else
                        For Each sField As String In aFelder
                            Select Case sField.Trim()
                                Case "NUMMER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("Nummer")) Then
                                        newegeko_pos.Nummer = cmd.Reader.Item("Nummer")
                                    End If
                                Case "EGEKOKOPFNUMMER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("EgekoKopfNummer")) Then
                                        newegeko_pos.EgekoKopfNummer = cmd.Reader.Item("EgekoKopfNummer")
                                    End If
                                Case "EMISANGEBOTPOSNUMMER", "ALTATECANGEBOTPOSNUMMER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("ALTATECAngebotPosNummer")) Then
                                        newegeko_pos.ALTATECAngebotPosNummer = cmd.Reader.Item("ALTATECAngebotPosNummer")
                                    End If
                                Case "ADDITIONAL_FEE"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("additional_fee")) Then
                                        newegeko_pos.additional_fee = cmd.Reader.Item("additional_fee")
                                    End If
                                Case "ADDITIONAL_PAYMENT"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("additional_payment")) Then
                                        newegeko_pos.additional_payment = cmd.Reader.Item("additional_payment")
                                    End If
                                Case "HMV_NUMBER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("hmv_number")) Then
                                        newegeko_pos.hmv_number = cmd.Reader.Item("hmv_number").ToString
                                    End If
                                Case "OWN_CONTRIBUTION"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("own_contribution")) Then
                                        newegeko_pos.own_contribution = cmd.Reader.Item("own_contribution")
                                    End If
                                Case "PHARMA_CENTRAL_NUMBER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("pharma_central_number")) Then
                                        newegeko_pos.pharma_central_number = cmd.Reader.Item("pharma_central_number").ToString
                                    End If
                                Case "SERVICE_INDICATOR"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("service_indicator")) Then
                                        newegeko_pos.service_indicator = cmd.Reader.Item("service_indicator").ToString
                                    End If
                                Case "LEGS"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("legs")) Then
                                        newegeko_pos.legs = cmd.Reader.Item("legs").ToString
                                    End If
                                Case "SERIAL_NUMBER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("serial_number")) Then
                                        newegeko_pos.serial_number = cmd.Reader.Item("serial_number").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("TStamp")) Then
                                        newegeko_pos.TStamp = cmd.Reader.GetDateTime("TStamp")
                                    End If
                                Case "SUPPLY_PERIOD_FROM"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("supply_period_from")) Then
                                        newegeko_pos.supply_period_from = cmd.Reader.GetDateTime("supply_period_from")
                                    End If
                                Case "SUPPLY_PERIOD_UNTIL"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("supply_period_until")) Then
                                        newegeko_pos.supply_period_until = cmd.Reader.GetDateTime("supply_period_until")
                                    End If
                                Case "POOL_NUMBER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("pool_number")) Then
                                        newegeko_pos.pool_number = cmd.Reader.Item("pool_number").ToString
                                    End If
                                Case "EDV_NUMBER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("edv_number")) Then
                                        newegeko_pos.edv_number = cmd.Reader.Item("edv_number").ToString
                                    End If
                            End Select
                        Next
                    End If
                    newegeko_pos.Database = Datenbank
                    result.Add(newegeko_pos)
                Loop
            End If
        End Using
        Return result
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim Anlegen = altatec.Database.MySql.existsRecord("egeko_pos", "Nummer", Nummer, Datenbank)
        Dim SQLUpIn As String = String.Empty
        If Not Anlegen And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                Dim Zaehler As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                Me.Nummer = Zaehler.ZählerID("egeko_pos")
            End If
            SQLUpIn = String.Format("INSERT INTO egeko_pos(Nummer, EgekoKopfNummer, ALTATECAngebotPosNummer, additional_fee, additional_payment, hmv_number, own_contribution, pharma_central_number, service_indicator, legs, serial_number, supply_period_from, supply_period_until, pool_number, edv_number) VALUES ({0}, {1}, {2}, {3}, {4}, '{5}', {6}, '{7}', '{8}', '{9}', '{10}', '{11}', '{12}', '{13}', '{14}');",
                            Nummer, EgekoKopfNummer, ALTATECAngebotPosNummer, additional_fee, SqlZahl(additional_payment), SqlText(hmv_number), SqlZahl(own_contribution), SqlText(pharma_central_number), SqlText(service_indicator), SqlText(legs), SqlText(serial_number), SqlDatum(supply_period_from), SqlDatum(supply_period_until), SqlText(pool_number), SqlText(edv_number))
        Else
            SQLUpIn = String.Format("UPDATE egeko_pos SET Nummer = {0}, EgekoKopfNummer = {1}, ALTATECAngebotPosNummer = {2}, additional_fee = {3}, additional_payment = {4}, hmv_number = '{5}', own_contribution = {6}, pharma_central_number = '{7}', service_indicator = '{8}', legs = '{9}', serial_number = '{10}', supply_period_from = '{11}', supply_period_until = '{12}', pool_number = '{13}', edv_number = '{14}' WHERE Nummer = {15};",
                         Nummer, EgekoKopfNummer, ALTATECAngebotPosNummer, additional_fee, SqlZahl(additional_payment), SqlText(hmv_number), SqlZahl(own_contribution), SqlText(pharma_central_number), SqlText(service_indicator), SqlText(legs), SqlText(serial_number), SqlDatum(supply_period_from), SqlDatum(supply_period_until), SqlText(pool_number), SqlText(edv_number), Nummer)
        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQLUpIn, Datenbank))
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM egeko_pos WHERE Nummer = " & Nummer, Datenbank))
    End Function

    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class

Public Class egis_warenkorb
    Inherits altatec.MVVM.EntitieBase
    Private _Nummer As Int64 = -1
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _iArtikelnummer As Int64
    Public Property iArtikelnummer() As Int64
        Get
            Return _iArtikelnummer
        End Get
        Set(value As Int64)
            _iArtikelnummer = value
            NotifyPropertyChanged("iArtikelnummer")
        End Set
    End Property

    Private _dblMenge As Double
    Public Property dblMenge() As Double
        Get
            Return _dblMenge
        End Get
        Set(value As Double)
            _dblMenge = value
            NotifyPropertyChanged("dblMenge")
        End Set
    End Property

    Private _EGIS_WarenkorbJN As Int32
    Public Property EGIS_WarenkorbJN() As Int32
        Get
            Return _EGIS_WarenkorbJN
        End Get
        Set(value As Int32)
            _EGIS_WarenkorbJN = value
            NotifyPropertyChanged("EGIS_WarenkorbJN")
        End Set
    End Property

    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(nummer As Int64, iartikelnummer As Int64, dblmenge As Double, egis_warenkorbjn As Int32, tstamp As Date)
        Me._Nummer = nummer
        Me._iArtikelnummer = iartikelnummer
        Me._dblMenge = dblmenge
        Me._EGIS_WarenkorbJN = egis_warenkorbjn
        Me._TStamp = tstamp
    End Sub


    Public Function Getegis_warenkorb(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of egis_warenkorb)
        Dim result As New ObjectModel.ObservableCollection(Of egis_warenkorb)
        altatecClient.Init(Nothing)
        Dim SQLSelect As String = String.Empty
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("EGIS_WARENKORB.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLSelect = "SELECT * FROM egis_warenkorb;"
            Else
                SQLSelect = String.Format("SELECT * FROM egis_warenkorb WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLSelect = String.Format("SELECT {0} FROM egis_warenkorb;", sFelder)
            Else
                SQLSelect = String.Format("SELECT {0} FROM egis_warenkorb WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQLSelect = String.Format("SELECT {0} FROM egis_warenkorb;", sFelder)
        Else
            SQLSelect = String.Format("SELECT {0} FROM egis_warenkorb WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using cmd As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLSelect, Datenbank)
            If cmd.Reader.HasRows Then
                Do While cmd.Reader.Read
                    Dim newegis_warenkorb As New egis_warenkorb
                    If sFelder = "*" Then
                        If Not cmd.Reader.IsDBNull(0) Then
                            newegis_warenkorb.Nummer = cmd.Reader.Item("Nummer")
                        End If
                        If Not cmd.Reader.IsDBNull(1) Then
                            newegis_warenkorb.iArtikelnummer = cmd.Reader.Item("iArtikelnummer")
                        End If
                        If Not cmd.Reader.IsDBNull(2) Then
                            newegis_warenkorb.dblMenge = cmd.Reader.Item("dblMenge")
                        End If
                        If Not cmd.Reader.IsDBNull(3) Then
                            newegis_warenkorb.EGIS_WarenkorbJN = cmd.Reader.Item("EGIS_WarenkorbJN")
                        End If
                        If Not cmd.Reader.IsDBNull(4) Then
                            newegis_warenkorb.TStamp = cmd.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        For Each sField As String In aFelder
                            Select Case sField.Trim()
                                Case "NUMMER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("Nummer")) Then
                                        newegis_warenkorb.Nummer = cmd.Reader.Item("Nummer")
                                    End If
                                Case "IARTIKELNUMMER"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("iArtikelnummer")) Then
                                        newegis_warenkorb.iArtikelnummer = cmd.Reader.Item("iArtikelnummer")
                                    End If
                                Case "DBLMENGE"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("dblMenge")) Then
                                        newegis_warenkorb.dblMenge = cmd.Reader.Item("dblMenge")
                                    End If
                                Case "EGIS_WARENKORBJN"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("EGIS_WarenkorbJN")) Then
                                        newegis_warenkorb.EGIS_WarenkorbJN = cmd.Reader.Item("EGIS_WarenkorbJN")
                                    End If
                                Case "TSTAMP"
                                    If Not cmd.Reader.IsDBNull(cmd.Reader.GetOrdinal("TStamp")) Then
                                        newegis_warenkorb.TStamp = cmd.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    newegis_warenkorb.Database = Datenbank
                    result.Add(newegis_warenkorb)
                Loop
            End If
        End Using
        Return result
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim Anlegen = altatec.Database.MySql.existsRecord("egis_warenkorb", "Nummer", Nummer, Datenbank)
        Dim SQLUpIn As String = String.Empty
        If Not Anlegen And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                Dim Zaehler As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                Me.Nummer = Zaehler.ZählerID("egis_warenkorb")
            End If
            SQLUpIn = String.Format("INSERT INTO egis_warenkorb(Nummer, iArtikelnummer, dblMenge, EGIS_WarenkorbJN) VALUES ({0}, {1}, {2}, {3});",
                            Nummer, iArtikelnummer, SqlZahl(dblMenge), EGIS_WarenkorbJN)
        Else
            SQLUpIn = String.Format("UPDATE egis_warenkorb SET Nummer = {0}, iArtikelnummer = {1}, dblMenge = {2}, EGIS_WarenkorbJN = {3} WHERE Nummer = {4};",
                         Nummer, iArtikelnummer, SqlZahl(dblMenge), EGIS_WarenkorbJN, Nummer)
        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQLUpIn, Datenbank))
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM egis_warenkorb WHERE Nummer = " & Nummer, Datenbank))
    End Function


End Class
