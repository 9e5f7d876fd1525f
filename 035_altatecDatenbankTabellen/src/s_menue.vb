#Region "Imports"
Imports System.Data
Imports System.Collections.ObjectModel
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports altatec.Database
Imports altatec.MVVM
#End Region

''' <summary>
''' Klasse für die Tabelle/Entität 's_menue'.
''' </summary>
Public Class s_menue
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' The Integer -1 is converted to the string "-1" on assignment; Update compares User with -1
    ''' to decide whether to take a value from ZählerID.
    ''' </summary>
    Private _User As String = -1
    ''' <summary>
    ''' Each setter stores the value and raises NotifyPropertyChanged with its own property name,
    ''' including while Gets_menue fills a record.
    ''' </summary>
    Public Property User As String
        Set(ByVal value As String)
            _User = value
            NotifyPropertyChanged("User")
        End Set
        Get
            Return _User
        End Get
    End Property

    Private _Menue As String
    Public Property Menue As String
        Set(ByVal value As String)
            _Menue = value
            NotifyPropertyChanged("Menue")
        End Set
        Get
            Return _Menue
        End Get
    End Property

    Private _Menuepunkt As String
    Public Property Menuepunkt As String
        Set(ByVal value As String)
            _Menuepunkt = value
            NotifyPropertyChanged("Menuepunkt")
        End Set
        Get
            Return _Menuepunkt
        End Get
    End Property

    Private _Favorit As Int32
    Public Property Favorit As Int32
        Set(ByVal value As Int32)
            _Favorit = value
            NotifyPropertyChanged("Favorit")
        End Set
        Get
            Return _Favorit
        End Get
    End Property

    Private _Aktiv As Int32
    Public Property Aktiv As Int32
        Set(ByVal value As Int32)
            _Aktiv = value
            NotifyPropertyChanged("Aktiv")
        End Set
        Get
            Return _Aktiv
        End Get
    End Property

    Private _Hauptmenue As Int32
    Public Property Hauptmenue As Int32
        Set(ByVal value As Int32)
            _Hauptmenue = value
            NotifyPropertyChanged("Hauptmenue")
        End Set
        Get
            Return _Hauptmenue
        End Get
    End Property

    Private _TStamp As Date
    Public Property TStamp As Date
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property

    ''' <summary>
    ''' Leaves User at "-1", Menue and Menuepunkt at Nothing, the three Int32 fields at 0 and TStamp
    ''' at Date.MinValue.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Instanz einen Datensatzes.
    ''' </summary>
    Public Sub New(
                    ByVal user As String,
                    ByVal menue As String,
                    ByVal menuepunkt As String,
                    ByVal favorit As Int32,
                    ByVal aktiv As Int32,
                    ByVal hauptmenue As Int32,
                    ByVal tstamp As Date
                  )
        ' Fields are set directly, so no change notifications are raised here.
        _User = user
        _Menue = menue
        _Menuepunkt = menuepunkt
        _Favorit = favorit
        _Aktiv = aktiv
        _Hauptmenue = hauptmenue
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Vom Tabellenname ausgehend alle Einträge in ein Objekt einlesen.
    ''' </summary>
    ''' <param name="sFelder">Die gewünschte Feldnamen, Komma getrennt.<br></br>* - alle Felder.</param>
    ''' <param name="WhereBediengung">Where Bedingung ohne "where", leer für alle Datensätze.</param>
    ''' <param name="Datenbank">altatec.Database.Database Object.</param>
    ''' <returns>Liste mit Objekten.</returns>
    Public Function Gets_menue(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of s_menue)
        Dim ors_s_menue As New ObservableCollection(Of s_menue)
        altatecClient.Init()

        Dim SQL As String = String.Empty
        ' Upper-cases the list and strips the "S_MENUE." prefix, so "s_menue.User, Aktiv" becomes
        ' "USER" and " AKTIV", which match the Case labels after Trim.
        Dim SelFelder As String() = Split(sFelder.ToUpper.Replace("s_menue.".ToUpper, ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM s_menue;"
            Else
                SQL = $"SELECT * FROM s_menue WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = $"SELECT {sFelder} FROM s_menue;"
            Else
                SQL = $"SELECT {sFelder} FROM s_menue WHERE {WhereBediengung}; "
            End If
        End If
        ' sFelder is used verbatim as the column list and WhereBediengung verbatim after WHERE in
        ' the statement given to GetContainer.
        If WhereBediengung = String.Empty Then
            SQL = $"SELECT {sFelder} FROM s_menue;"
        Else
            SQL = $"SELECT {sFelder} FROM s_menue WHERE {WhereBediengung}; "
        End If

        Using tmpcon = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If tmpcon.Reader.HasRows = True Then
                While tmpcon.Reader.Read = True
                    Dim Satz As New s_menue
                    If sFelder = "*" Then

                        ' Null checks go by ordinal and values by name, so this branch relies on
                        ' the column order User, Menue, Menuepunkt, Favorit, Aktiv, Hauptmenue,
                        ' TStamp; NULL columns keep the constructor defaults.
                        If tmpcon.Reader.IsDBNull(0) = False Then Satz.User = tmpcon.Reader("User").ToString
                        If tmpcon.Reader.IsDBNull(1) = False Then Satz.Menue = tmpcon.Reader("Menue").ToString
                        If tmpcon.Reader.IsDBNull(2) = False Then Satz.Menuepunkt = tmpcon.Reader("Menuepunkt").ToString
                        If tmpcon.Reader.IsDBNull(3) = False Then Satz.Favorit = CType(tmpcon.Reader("Favorit"), Int32)
                        If tmpcon.Reader.IsDBNull(4) = False Then Satz.Aktiv = CType(tmpcon.Reader("Aktiv"), Int32)
                        If tmpcon.Reader.IsDBNull(5) = False Then Satz.Hauptmenue = CType(tmpcon.Reader("Hauptmenue"), Int32)
                        If tmpcon.Reader.IsDBNull(6) = False Then Satz.TStamp = tmpcon.Reader.GetDateTime("TStamp")

                    Else

                        ' Names without a matching Case label are skipped; fields not listed keep
                        ' their defaults, so User stays "-1" unless it is selected.
                        For Each Feld As String In SelFelder
                            Select Case Feld.Trim
                                Case "USER"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("User")) = False Then Satz.User = tmpcon.Reader("User").ToString
                                Case "MENUE"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Menue")) = False Then Satz.Menue = tmpcon.Reader("Menue").ToString
                                Case "MENUEPUNKT"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Menuepunkt")) = False Then Satz.Menuepunkt = tmpcon.Reader("Menuepunkt").ToString
                                Case "FAVORIT"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Favorit")) = False Then Satz.Favorit = CType(tmpcon.Reader("Favorit"), Int32)
                                Case "AKTIV"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Aktiv")) = False Then Satz.Aktiv = CType(tmpcon.Reader("Aktiv"), Int32)
                                Case "HAUPTMENUE"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Hauptmenue")) = False Then Satz.Hauptmenue = CType(tmpcon.Reader("Hauptmenue"), Int32)
                                Case "TSTAMP"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("TStamp")) = False Then Satz.TStamp = tmpcon.Reader.GetDateTime("TStamp")
                            End Select
                        Next

                    End If

                    ' Each record keeps the Database object it was loaded with.
                    Satz.Database = Datenbank
                    ors_s_menue.Add(Satz)
                End While
            End If
        End Using
        Return ors_s_menue
    End Function

    ''' <summary>
    ''' User is the key for the existence check, the UPDATE and Delete; the ExecuteNonQuery result
    ''' is turned into the Boolean through Convert.ToBoolean, so a numeric 0 gives False.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' User must hold text that converts to Int32, such as "-1" or "42"; other text makes CType
        ' throw an InvalidCastException before any SQL runs, and values beyond the Int32 range
        ' throw an OverflowException.
        Dim b_exists As Boolean = altatec.Database.MySql.existsRecord("s_menue", "User", CType(User, Int32), Datenbank)

        Dim SQL As String = String.Empty

        If b_exists = False And AnlegenWennNeu = True Then

            ' User is compared with -1 as a number, so the default "-1" triggers ZählerID, and its
            ' result is stored in User as text.
            If User = -1 Then User = If(Datenbank, New altatec.Database.Database()).ZählerID("s_menue")

            ' User is written as a quoted, escaped string like the other text fields, Nothing
            ' becomes an empty string, and TStamp is not among the inserted columns.
            SQL = "INSERT INTO s_menue(User, Menue, Menuepunkt, Favorit, Aktiv, Hauptmenue) VALUES ('" & MySqlHelper.EscapeString(If(User, String.Empty)) & "', '" & MySqlHelper.EscapeString(If(Menue, String.Empty)) & "', '" & MySqlHelper.EscapeString(If(Menuepunkt, String.Empty)) & "', " & Favorit & ", " & Aktiv & ", " & Hauptmenue & ");"

        Else

            ' The WHERE clause matches on User alone, so every row with this User value receives
            ' the same Menue, Menuepunkt, Favorit, Aktiv and Hauptmenue.
            SQL = "UPDATE s_menue SET User = '" & MySqlHelper.EscapeString(If(User, String.Empty)) & "', Menue = '" & MySqlHelper.EscapeString(If(Menue, String.Empty)) & "', Menuepunkt = '" & MySqlHelper.EscapeString(If(Menuepunkt, String.Empty)) & "', Favorit = " & Favorit & ", Aktiv = " & Aktiv & ", Hauptmenue = " & Hauptmenue & " WHERE User = '" & MySqlHelper.EscapeString(If(User, String.Empty)) & "';"

        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Every row whose User equals the escaped current value is removed, not only the row this
        ' record was read from.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_menue WHERE User = '" & MySqlHelper.EscapeString(If(User, String.Empty)) & "'", Datenbank))
    End Function
End Class
