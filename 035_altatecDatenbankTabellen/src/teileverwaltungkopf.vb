Imports altatec.Database.Database
Imports altatec.Database.MySql
Imports System.Collections.ObjectModel
Public Class teileverwaltungkopf
    Inherits altatec.MVVM.EntitieBase
#Region " Felder"
    ''' <summary>
    ''' -1 marks an object that has no key yet. Update then fetches one from the counter for
    ''' teileverwaltungkopf, and loading leaves it at -1 when Nummer is NULL or not selected.
    ''' </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' TeileNummer is text here, so Update writes it quoted through SqlText. ArtikelnummerI is a
    ''' number and is written unquoted, while ArtikelnummerK is quoted text.
    ''' </summary>
    Private _TeileNummer As String
    Private _ArtikelnummerI As Int64
    Private _ArtikelnummerK As String
    Private _Seriennummer As String
    Private _AngelegtAm As String
    Private _AngelegtVon As String
    Private _GeaendertAm As String
    Private _GeaendertVon As String
    ''' <summary>
    ''' Loaded from the row, but neither statement in Update writes it.
    ''' </summary>
    Private _TStamp As Date
#End Region
#Region " Eigenschaften"
    ''' <summary>
    ''' Every setter stores the value and raises NotifyPropertyChanged with its own name, including
    ''' during loading, where each copied column raises one notification.
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Int64)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property TeileNummer() As String
        Get
            Return _TeileNummer
        End Get
        Set(ByVal value As String)
            _TeileNummer = value
            Me.NotifyPropertyChanged("TeileNummer")
        End Set
    End Property
    Public Property ArtikelnummerI() As Int64
        Get
            Return _ArtikelnummerI
        End Get
        Set(ByVal value As Int64)
            _ArtikelnummerI = value
            Me.NotifyPropertyChanged("ArtikelnummerI")
        End Set
    End Property
    Public Property ArtikelnummerK() As String
        Get
            Return _ArtikelnummerK
        End Get
        Set(ByVal value As String)
            _ArtikelnummerK = value
            Me.NotifyPropertyChanged("ArtikelnummerK")
        End Set
    End Property
    Public Property Seriennummer() As String
        Get
            Return _Seriennummer
        End Get
        Set(ByVal value As String)
            _Seriennummer = value
            Me.NotifyPropertyChanged("Seriennummer")
        End Set
    End Property
    Public Property AngelegtAm() As String
        Get
            Return _AngelegtAm
        End Get
        Set(ByVal value As String)
            _AngelegtAm = value
            Me.NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property
    Public Property AngelegtVon() As String
        Get
            Return _AngelegtVon
        End Get
        Set(ByVal value As String)
            _AngelegtVon = value
            Me.NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property
    Public Property GeaendertAm() As String
        Get
            Return _GeaendertAm
        End Get
        Set(ByVal value As String)
            _GeaendertAm = value
            Me.NotifyPropertyChanged("GeaendertAm")
        End Set
    End Property
    Public Property GeaendertVon() As String
        Get
            Return _GeaendertVon
        End Get
        Set(ByVal value As String)
            _GeaendertVon = value
            Me.NotifyPropertyChanged("GeaendertVon")
        End Set
    End Property
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region
#Region " Konstruktoren"
    ''' <summary>
    ''' All fields keep their defaults: Nummer -1, the numbers 0, strings Nothing. The loader starts
    ''' each row from here.
    ''' </summary>
    Sub New()

    End Sub
    ''' <summary>
    ''' Fills the backing fields without raising any change notifications.
    ''' </summary>
    Sub New(ByVal nummer As Int64, ByVal teilenummer As String, ByVal artikelnummeri As Int64, ByVal artikelnummerk As String, ByVal seriennummer As String, ByVal angelegtam As String, ByVal angelegtvon As String, ByVal geaendertam As String, ByVal geaendertvon As String, ByVal tstamp As Date)

        _Nummer = nummer
        _TeileNummer = teilenummer
        _ArtikelnummerI = artikelnummeri
        _ArtikelnummerK = artikelnummerk
        _Seriennummer = seriennummer
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeaendertAm = geaendertam
        _GeaendertVon = geaendertvon
        _TStamp = tstamp
    End Sub
#End Region
#Region " Methoden"
    ''' <summary>
    ''' Reads teileverwaltungkopf with one SELECT and returns a new object per row, leaving this
    ''' instance unchanged. sFelder is "*" or a comma-separated column list. WhereBediengung is a
    ''' condition without WHERE, or String.Empty for all rows. With no matching rows the collection
    ''' is empty.
    ''' </summary>
    Public Function Getteileverwaltungkopf(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of teileverwaltungkopf)
        Dim OC As ObservableCollection(Of teileverwaltungkopf) = New ObservableCollection(Of teileverwaltungkopf)
        altatecClient.Init(Nothing)
        Dim myCommand As String = String.Empty
        ' Uppercases the list, strips the "TEILEVERWALTUNGKOPF." prefix and splits on commas.
        ' Example: "teileverwaltungkopf.Seriennummer,TStamp" gives {"SERIENNUMMER", "TSTAMP"}.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("TEILEVERWALTUNGKOPF.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                myCommand = "SELECT * FROM teileverwaltungkopf;"
            Else
                myCommand = String.Format("SELECT * FROM teileverwaltungkopf WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                myCommand = String.Format("SELECT {0} FROM teileverwaltungkopf;", sFelder)
            Else
                myCommand = String.Format("SELECT {0} FROM teileverwaltungkopf WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This command is the one sent to GetContainer. Both arguments are inserted unchanged, so
        ' they must form valid SQL. "*" produces SELECT * here too.
        If WhereBediengung = String.Empty Then
            myCommand = String.Format("SELECT {0} FROM teileverwaltungkopf;", sFelder)
        Else
            myCommand = String.Format("SELECT {0} FROM teileverwaltungkopf WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using container As Database.DisposableContainer = GetContainer(myCommand, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read
                    Dim teileverwaltungkopf As New teileverwaltungkopf
                    ' The "*" branch tests NULL by position 0 to 9 but reads values by name, so
                    ' the table's columns must appear in this field order. A NULL column keeps the
                    ' property's default.
                    If sFelder = "*" Then
                        If Not container.Reader.IsDBNull(0) Then
                            teileverwaltungkopf.Nummer = CType(container.Reader("Nummer"), Int64)
                        End If
                        If Not container.Reader.IsDBNull(1) Then
                            teileverwaltungkopf.TeileNummer = container.Reader("TeileNummer").ToString
                        End If
                        If Not container.Reader.IsDBNull(2) Then
                            teileverwaltungkopf.ArtikelnummerI = CType(container.Reader("ArtikelnummerI"), Int64)
                        End If
                        If Not container.Reader.IsDBNull(3) Then
                            teileverwaltungkopf.ArtikelnummerK = container.Reader("ArtikelnummerK").ToString
                        End If
                        If Not container.Reader.IsDBNull(4) Then
                            teileverwaltungkopf.Seriennummer = container.Reader("Seriennummer").ToString
                        End If
                        If Not container.Reader.IsDBNull(5) Then
                            teileverwaltungkopf.AngelegtAm = container.Reader("AngelegtAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(6) Then
                            teileverwaltungkopf.AngelegtVon = container.Reader("AngelegtVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(7) Then
                            teileverwaltungkopf.GeaendertAm = container.Reader("GeaendertAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(8) Then
                            teileverwaltungkopf.GeaendertVon = container.Reader("GeaendertVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(9) Then
                            teileverwaltungkopf.TStamp = container.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Copies only the listed columns and ignores names that match no Case. A
                        ' listed column that is absent from the result set fails in GetOrdinal.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        teileverwaltungkopf.Nummer = CType(container.Reader("Nummer"), Int64)
                                    End If
                                Case "TEILENUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TeileNummer")) Then
                                        teileverwaltungkopf.TeileNummer = container.Reader("TeileNummer").ToString
                                    End If
                                Case "ARTIKELNUMMERI"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelnummerI")) Then
                                        teileverwaltungkopf.ArtikelnummerI = CType(container.Reader("ArtikelnummerI"), Int64)
                                    End If
                                Case "ARTIKELNUMMERK"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelnummerK")) Then
                                        teileverwaltungkopf.ArtikelnummerK = container.Reader("ArtikelnummerK").ToString
                                    End If
                                Case "SERIENNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Seriennummer")) Then
                                        teileverwaltungkopf.Seriennummer = container.Reader("Seriennummer").ToString
                                    End If
                                Case "ANGELEGTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtAm")) Then
                                        teileverwaltungkopf.AngelegtAm = container.Reader("AngelegtAm").ToString
                                    End If
                                Case "ANGELEGTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtVon")) Then
                                        teileverwaltungkopf.AngelegtVon = container.Reader("AngelegtVon").ToString
                                    End If
                                Case "GEAENDERTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeaendertAm")) Then
                                        teileverwaltungkopf.GeaendertAm = container.Reader("GeaendertAm").ToString
                                    End If
                                Case "GEAENDERTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeaendertVon")) Then
                                        teileverwaltungkopf.GeaendertVon = container.Reader("GeaendertVon").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        teileverwaltungkopf.TStamp = container.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Every loaded object is tied to the Datenbank passed in, then appended in row
                    ' order.
                    teileverwaltungkopf.Database = Datenbank
                    OC.Add(teileverwaltungkopf)
                End While
            End If
        End Using
        Return OC
    End Function
    ''' <summary>
    ''' An INSERT is chosen only when existsRecord returns False and AnlegenWennNeu is True;
    ''' otherwise an UPDATE keyed on Nummer is built, and it affects no row if that key is absent.
    ''' The result is whatever ExecuteNonQuery returns.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim NeuerDatensatz As Boolean = existsRecord("teileverwaltungkopf", "Nummer", Me.Nummer, Datenbank)
        Dim xSql As String = String.Empty

        If NeuerDatensatz = False And AnlegenWennNeu = True Then
            ' A key of -1 is replaced from ZählerID("teileverwaltungkopf"), using a new Database
            ' instance when Datenbank is Nothing. A key the caller already set is used as is.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("teileverwaltungkopf")
            End If
            ' Text values are passed through SqlText and single-quoted, so a Nothing value is
            ' stored as an empty string. Nummer and ArtikelnummerI are concatenated as plain
            ' numbers.
            xSql = "INSERT INTO teileverwaltungkopf(Nummer, TeileNummer, ArtikelnummerI, ArtikelnummerK, Seriennummer, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon) VALUES (" & Nummer & ", '" & SqlText(TeileNummer) & "', " & ArtikelnummerI & ", '" & SqlText(ArtikelnummerK) & "', '" & SqlText(Seriennummer) & "', '" & SqlText(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlText(GeaendertAm) & "', '" & SqlText(GeaendertVon) & "');"
        Else
            ' The UPDATE rewrites every listed column from the current properties, so fields left
            ' at their defaults by a partial load overwrite the stored values. Nummer keeps the
            ' same value.
            xSql = "UPDATE teileverwaltungkopf SET Nummer = " & Nummer & ", TeileNummer = '" & SqlText(TeileNummer) & "', ArtikelnummerI = " & ArtikelnummerI & ", ArtikelnummerK = '" & SqlText(ArtikelnummerK) & "', Seriennummer = '" & SqlText(Seriennummer) & "', AngelegtAm = '" & SqlText(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', GeaendertAm = '" & SqlText(GeaendertAm) & "', GeaendertVon = '" & SqlText(GeaendertVon) & "' WHERE Nummer = " & Nummer & ";"
        End If
        Return ExecuteNonQuery(xSql, Datenbank)
    End Function
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes by this object's Nummer only. For an unsaved object that key is -1.
        Dim xCommand As String = "DELETE FROM teileverwaltungkopf WHERE Nummer = " & Nummer
        Return ExecuteNonQuery(xCommand, Datenbank)
    End Function
    ''' <summary>
    ''' Doubles backslashes and single quotes so the text stays inside its quoted MySQL literal.
    ''' Example: 5'A\B becomes 5''A\\B. Nothing passes through unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
#End Region
End Class
