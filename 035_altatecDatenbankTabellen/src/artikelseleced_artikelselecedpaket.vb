Imports altatec.Datenbank.Connection
Imports System.Data
Imports System.Data.OleDb
Imports altatec.Datenbank.Syscom

Public Class artikelseleced
    Inherits MVVM.EntitieBase

#Region "Deklaration der Felder"
    Private _Nummer As Long = -1
    Private _iArtikelNr As Long
    Private _ArtikelNr As String
    Private _Artikelbezeichnung As String
    Private _User As String
    Private _Art As String
    Private _Menge As Double
    Private _TStamp As Date
    Private _Pos As Long
    Private _SN As String
#End Region


#Region "Properties"
    Public Property Nummer As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property iArtikelNr As Long
        Get
            Return Me._iArtikelNr
        End Get
        Set(ByVal value As Long)
            Me._iArtikelNr = value
            Me.NotifyPropertyChanged("iArtikelNr")
        End Set
    End Property

    Public Property ArtikelNr As String
        Get
            Return Me._ArtikelNr
        End Get
        Set(ByVal value As String)
            Me._ArtikelNr = value
            Me.NotifyPropertyChanged("ArtikelNr")
        End Set
    End Property

    Public Property Artikelbezeichnung As String
        Get
            Return Me._Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            Me._Artikelbezeichnung = value
            Me.NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    Public Property User As String
        Get
            Return Me._User
        End Get
        Set(ByVal value As String)
            Me._User = value
            Me.NotifyPropertyChanged("User")
        End Set
    End Property

    Public Property Art As String
        Get
            Return Me._Art
        End Get
        Set(ByVal value As String)
            Me._Art = value
            Me.NotifyPropertyChanged("Art")
        End Set
    End Property

    Public Property Menge As Double
        Get
            Return Me._Menge
        End Get
        Set(ByVal value As Double)
            Me._Menge = value
            Me.NotifyPropertyChanged("Menge")
        End Set
    End Property

    Public Property TStamp As Date
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As Date)
            Me._TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Pos As Long
        Get
            Return Me._Pos
        End Get
        Set(ByVal value As Long)
            Me._Pos = value
            Me.NotifyPropertyChanged("Pos")
        End Set
    End Property

    Public Property SN As String
        Get
            Return Me._SN
        End Get
        Set(ByVal value As String)
            Me._SN = value
            Me.NotifyPropertyChanged("SN")
        End Set
    End Property


#End Region


#Region "Konstruktors"
    Public Sub New()
    End Sub

    Public Sub New(
        ByVal nummer As Long,
        ByVal iartikelnr As Long,
        ByVal artikelnr As String,
        ByVal artikelbezeichnung As String,
        ByVal user As String,
        ByVal art As String,
        ByVal menge As Double,
        ByVal tstamp As Date,
        ByVal pos As Long,
        ByVal sn As String
         )
        Me._Nummer = nummer
        Me._iArtikelNr = iartikelnr
        Me._ArtikelNr = artikelnr
        Me._Artikelbezeichnung = artikelbezeichnung
        Me._User = user
        Me._Art = art
        Me._Menge = menge
        Me._TStamp = tstamp
        Me._Pos = pos
        Me._SN = sn

    End Sub

#End Region

#Region "Methoden"
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    Public Function Getartikelseleced(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.artikelseleced)
        Dim collList As New ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.artikelseleced)
        Init()

        Dim SQL As String = String.Empty

        Dim asFelder() As String = Split(sFelder.ToUpper.Replace("ARTIKELSELECED" & ".", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM artikelseleced;"
            Else
                SQL = String.Format("SELECT * FROM artikelseleced WHERE {0}; ", WhereBediengung)
            End If
        Else

            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM artikelseleced;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM artikelseleced WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM artikelseleced;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM artikelseleced WHERE {1}; ", sFelder, WhereBediengung)
        End If


        Using list As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If list.Reader.HasRows Then

                While list.Reader.Read

                    Dim Entry As New artikelseleced

                    If sFelder = "*" Then
                        '##################################################################################
                        If Not list.Reader.IsDBNull(0) Then
                            Entry.Nummer = list.Reader.Item("Nummer")
                        End If
                        If Not list.Reader.IsDBNull(1) Then
                            Entry.iArtikelNr = list.Reader.Item("iArtikelNr")
                        End If
                        If Not list.Reader.IsDBNull(2) Then
                            Entry.ArtikelNr = list.Reader.Item("ArtikelNr").ToString
                        End If
                        If Not list.Reader.IsDBNull(3) Then
                            Entry.Artikelbezeichnung = list.Reader.Item("Artikelbezeichnung").ToString
                        End If
                        If Not list.Reader.IsDBNull(4) Then
                            Entry.User = list.Reader.Item("User").ToString
                        End If
                        If Not list.Reader.IsDBNull(5) Then
                            Entry.Art = list.Reader.Item("Art").ToString
                        End If
                        If Not list.Reader.IsDBNull(6) Then
                            Entry.Menge = list.Reader.Item("Menge")
                        End If
                        If Not list.Reader.IsDBNull(7) Then
                            Entry.TStamp = list.Reader.GetDateTime("TStamp")
                        End If
                        If Not list.Reader.IsDBNull(8) Then
                            Entry.Pos = list.Reader.Item("Pos")
                        End If
                        If Not list.Reader.IsDBNull(9) Then
                            Entry.SN = list.Reader.Item("SN").ToString
                        End If


                    Else
                        '##################################################################################
                        For Each i As String In asFelder
                            Select Case i.Trim
                                Case "NUMMER"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Nummer")) Then
                                        Entry.Nummer = list.Reader.Item("Nummer")
                                    End If
                                Case "IARTIKELNR"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("iArtikelNr")) Then
                                        Entry.iArtikelNr = list.Reader.Item("iArtikelNr")
                                    End If
                                Case "ARTIKELNR"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("ArtikelNr")) Then
                                        Entry.ArtikelNr = list.Reader.Item("ArtikelNr").ToString
                                    End If
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Artikelbezeichnung")) Then
                                        Entry.Artikelbezeichnung = list.Reader.Item("Artikelbezeichnung").ToString
                                    End If
                                Case "USER"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("User")) Then
                                        Entry.User = list.Reader.Item("User").ToString
                                    End If
                                Case "ART"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Art")) Then
                                        Entry.Art = list.Reader.Item("Art").ToString
                                    End If
                                Case "MENGE"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Menge")) Then
                                        Entry.Menge = list.Reader.Item("Menge")
                                    End If
                                Case "TSTAMP"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("TStamp")) Then
                                        Entry.TStamp = list.Reader.GetDateTime("TStamp")
                                    End If
                                Case "POS"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Pos")) Then
                                        Entry.Pos = list.Reader.Item("Pos")
                                    End If
                                Case "SN"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("SN")) Then
                                        Entry.SN = list.Reader.Item("SN").ToString
                                    End If

                            End Select
                        Next
                    End If

                    Entry.Database = Datenbank
                    collList.Add(Entry)
                End While
            End If
        End Using

        Return collList
    End Function

    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim bExistiergrade As Boolean = altatec.Database.MySql.existsRecord("artikelseleced", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty


        If bExistiergrade = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelseleced")

            sSQL = "INSERT INTO artikelseleced(Nummer, iArtikelNr, ArtikelNr, Artikelbezeichnung, User, Art, Menge, Pos, SN) VALUES " &
                    "(" & Nummer & ", " & iArtikelNr & ", '" & SqlText(ArtikelNr) & "', '" & SqlText(Artikelbezeichnung) & "', '" & SqlText(User) & "', '" & SqlText(Art) & "', " & Menge.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & Pos & ", '" & SqlText(SN) & "');"
        Else
            sSQL = "UPDATE artikelseleced SET Nummer = " & Nummer & ", iArtikelNr = " & iArtikelNr & ", ArtikelNr = '" & SqlText(ArtikelNr) & "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', User = '" & SqlText(User) & "'" &
            ", Art = '" & SqlText(Art) & "', Menge = " & Menge.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Pos = " & Pos & ", SN = '" & SqlText(SN) & "' WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)

    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelseleced WHERE Nummer = " & Nummer, Datenbank)
    End Function

#End Region

End Class

Public Class artikelselecedpaket
    Inherits MVVM.EntitieBase

#Region "Deklaration der Felder"
    Private _Nummer As Long = -1
    Private _iArtikelNr As Long
    Private _ArtikelNr As String
    Private _Artikelbezeichnung As String
    Private _Paket As String
    Private _Art As String
    Private _Menge As Double
    Private _TStamp As Date
    Private _Pos As Long
#End Region


#Region "Properties"
    Public Property Nummer As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property iArtikelNr As Long
        Get
            Return Me._iArtikelNr
        End Get
        Set(ByVal value As Long)
            Me._iArtikelNr = value
            Me.NotifyPropertyChanged("iArtikelNr")
        End Set
    End Property

    Public Property ArtikelNr As String
        Get
            Return Me._ArtikelNr
        End Get
        Set(ByVal value As String)
            Me._ArtikelNr = value
            Me.NotifyPropertyChanged("ArtikelNr")
        End Set
    End Property

    Public Property Artikelbezeichnung As String
        Get
            Return Me._Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            Me._Artikelbezeichnung = value
            Me.NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    Public Property Paket As String
        Get
            Return Me._Paket
        End Get
        Set(ByVal value As String)
            Me._Paket = value
            Me.NotifyPropertyChanged("Paket")
        End Set
    End Property

    Public Property Art As String
        Get
            Return Me._Art
        End Get
        Set(ByVal value As String)
            Me._Art = value
            Me.NotifyPropertyChanged("Art")
        End Set
    End Property

    Public Property Menge As Double
        Get
            Return Me._Menge
        End Get
        Set(ByVal value As Double)
            Me._Menge = value
            Me.NotifyPropertyChanged("Menge")
        End Set
    End Property

    Public Property TStamp As Date
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As Date)
            Me._TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Pos As Long
        Get
            Return Me._Pos
        End Get
        Set(ByVal value As Long)
            Me._Pos = value
            Me.NotifyPropertyChanged("Pos")
        End Set
    End Property

#End Region


#Region "Konstruktors"
    Public Sub New()
    End Sub

    Public Sub New(
        ByVal nummer As Long,
        ByVal iartikelnr As Long,
        ByVal artikelnr As String,
        ByVal artikelbezeichnung As String,
        ByVal paket As String,
        ByVal art As String,
        ByVal menge As Double,
        ByVal tstamp As Date,
        ByVal pos As Long
         )
        Me._Nummer = nummer
        Me._iArtikelNr = iartikelnr
        Me._ArtikelNr = artikelnr
        Me._Artikelbezeichnung = artikelbezeichnung
        Me._Paket = paket
        Me._Art = art
        Me._Menge = menge
        Me._TStamp = tstamp
        Me._Pos = pos

    End Sub

#End Region

#Region "Methoden"
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    Public Function Getartikelselecedpaket(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.artikelselecedpaket)
        Dim collList As New ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.artikelselecedpaket)
        Init()

        Dim SQL As String = String.Empty

        Dim asFelder() As String = Split(sFelder.ToUpper.Replace("ARTIKELSELECEDPAKET" & ".", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM artikelselecedpaket;"
            Else
                SQL = String.Format("SELECT * FROM artikelselecedpaket WHERE {0}; ", WhereBediengung)
            End If
        Else

            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM artikelselecedpaket;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM artikelselecedpaket WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM artikelselecedpaket;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM artikelselecedpaket WHERE {1}; ", sFelder, WhereBediengung)
        End If


        Using list As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If list.Reader.HasRows Then

                While list.Reader.Read

                    Dim Entry As New artikelselecedpaket

                    If sFelder = "*" Then
                        '##################################################################################
                        If Not list.Reader.IsDBNull(0) Then
                            Entry.Nummer = list.Reader.Item("Nummer")
                        End If
                        If Not list.Reader.IsDBNull(1) Then
                            Entry.iArtikelNr = list.Reader.Item("iArtikelNr")
                        End If
                        If Not list.Reader.IsDBNull(2) Then
                            Entry.ArtikelNr = list.Reader.Item("ArtikelNr").ToString
                        End If
                        If Not list.Reader.IsDBNull(3) Then
                            Entry.Artikelbezeichnung = list.Reader.Item("Artikelbezeichnung").ToString
                        End If
                        If Not list.Reader.IsDBNull(4) Then
                            Entry.Paket = list.Reader.Item("Paket").ToString
                        End If
                        If Not list.Reader.IsDBNull(5) Then
                            Entry.Art = list.Reader.Item("Art").ToString
                        End If
                        If Not list.Reader.IsDBNull(6) Then
                            Entry.Menge = list.Reader.Item("Menge")
                        End If
                        If Not list.Reader.IsDBNull(7) Then
                            Entry.TStamp = list.Reader.GetDateTime("TStamp")
                        End If
                        If Not list.Reader.IsDBNull(8) Then
                            Entry.Pos = list.Reader.Item("Pos")
                        End If

                    Else
                        '##################################################################################
                        For Each i As String In asFelder
                            Select Case i.Trim
                                Case "NUMMER"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Nummer")) Then
                                        Entry.Nummer = list.Reader.Item("Nummer")
                                    End If
                                Case "IARTIKELNR"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("iArtikelNr")) Then
                                        Entry.iArtikelNr = list.Reader.Item("iArtikelNr")
                                    End If
                                Case "ARTIKELNR"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("ArtikelNr")) Then
                                        Entry.ArtikelNr = list.Reader.Item("ArtikelNr").ToString
                                    End If
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Artikelbezeichnung")) Then
                                        Entry.Artikelbezeichnung = list.Reader.Item("Artikelbezeichnung").ToString
                                    End If
                                Case "PAKET"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Paket")) Then
                                        Entry.Paket = list.Reader.Item("Paket").ToString
                                    End If
                                Case "ART"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Art")) Then
                                        Entry.Art = list.Reader.Item("Art").ToString
                                    End If
                                Case "MENGE"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Menge")) Then
                                        Entry.Menge = list.Reader.Item("Menge")
                                    End If
                                Case "TSTAMP"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("TStamp")) Then
                                        Entry.TStamp = list.Reader.GetDateTime("TStamp")
                                    End If
                                Case "POS"
                                    If Not list.Reader.IsDBNull(list.Reader.GetOrdinal("Pos")) Then
                                        Entry.Pos = list.Reader.Item("Pos")
                                    End If

                            End Select
                        Next
                    End If

                    Entry.Database = Datenbank
                    collList.Add(Entry)
                End While
            End If
        End Using

        Return collList
    End Function

    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim bExistiergrade As Boolean = altatec.Database.MySql.existsRecord("artikelselecedpaket", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty


        If bExistiergrade = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelselecedpaket")

            sSQL = "INSERT INTO artikelselecedpaket(Nummer, iArtikelNr, ArtikelNr, Artikelbezeichnung, Paket, Art, Menge, Pos) VALUES " &
                   "(" & Nummer & ", " & iArtikelNr & ", '" & SqlText(ArtikelNr) & "', '" & SqlText(Artikelbezeichnung) & "', '" & SqlText(Paket) & "', '" & SqlText(Art) & "', " & Menge.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & Pos & ");"
        Else
            sSQL = "UPDATE artikelselecedpaket SET Nummer = " & Nummer & ", iArtikelNr = " & iArtikelNr & ", ArtikelNr = '" & SqlText(ArtikelNr) & "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " &
                             "Paket = '" & SqlText(Paket) & "', Art = '" & SqlText(Art) & "', Menge = " & Menge.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Pos = " & Pos & " WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)

    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelselecedpaket WHERE Nummer = " & Nummer, Datenbank)
    End Function

#End Region

End Class
