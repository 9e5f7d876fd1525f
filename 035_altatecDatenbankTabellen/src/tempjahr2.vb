Imports System.Collections.ObjectModel

Public Class tempjahr2
    Inherits altatec.MVVM.EntitieBase

#Region "Variablendeklaration"
    ''' <summary>
    ''' Minus one marks an entity that has no number yet; Update asks ZählerID for a new number only
    ''' when it still sees this value while inserting. Rows loaded by Gettempjahr2 without the
    ''' Nummer column keep this value.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Bezeichnung As String
    Private _Betrag1 As Double
    Private _Betrag2 As Double
    Private _Betrag3 As Double
    Private _Betrag4 As Double
    Private _Betrag5 As Double
    Private _Betrag6 As Double
    Private _Betrag7 As Double
    Private _Betrag8 As Double
    Private _Betrag9 As Double
    Private _Betrag10 As Double
    Private _TStamp As Date
#End Region

#Region "Konstruktoren und Destruktoren"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills the fields directly, so unlike the property setters it raises no NotifyPropertyChanged
    ''' calls for the starting values.
    ''' </summary>
    Public Sub New( _
        ByVal nummer As Long, _
        ByVal bezeichnung As String, _
        ByVal betrag1 As Double, _
        ByVal betrag2 As Double, _
        ByVal betrag3 As Double, _
        ByVal betrag4 As Double, _
        ByVal betrag5 As Double, _
        ByVal betrag6 As Double, _
        ByVal betrag7 As Double, _
        ByVal betrag8 As Double, _
        ByVal betrag9 As Double, _
        ByVal betrag10 As Double, _
        ByVal tstamp As DateTime)

        _Nummer = nummer
        _Bezeichnung = bezeichnung
        _Betrag1 = betrag1
        _Betrag2 = betrag2
        _Betrag3 = betrag3
        _Betrag4 = betrag4
        _Betrag5 = betrag5
        _Betrag6 = betrag6
        _Betrag7 = betrag7
        _Betrag8 = betrag8
        _Betrag9 = betrag9
        _Betrag10 = betrag10
        _TStamp = tstamp
    End Sub
#End Region

#Region "Übergabeparameter für die Geschäftslogik"
    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property name as
    ''' a literal string, even when the value is unchanged. Renaming a property therefore also needs
    ''' its string changed, or bound listeners stop hearing about it.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Bezeichnung() As String
        Get
            Return _Bezeichnung
        End Get
        Set(ByVal value As String)
            _Bezeichnung = value
            Me.NotifyPropertyChanged("Bezeichnung")
        End Set
    End Property

    Public Property Betrag1() As Double
        Get
            Return _Betrag1
        End Get
        Set(ByVal value As Double)
            _Betrag1 = value
            Me.NotifyPropertyChanged("Betrag1")
        End Set
    End Property

    Public Property Betrag2() As Double
        Get
            Return _Betrag2
        End Get
        Set(ByVal value As Double)
            _Betrag2 = value
            Me.NotifyPropertyChanged("Betrag2")
        End Set
    End Property

    Public Property Betrag3() As Double
        Get
            Return _Betrag3
        End Get
        Set(ByVal value As Double)
            _Betrag3 = value
            Me.NotifyPropertyChanged("Betrag3")
        End Set
    End Property

    Public Property Betrag4() As Double
        Get
            Return _Betrag4
        End Get
        Set(ByVal value As Double)
            _Betrag4 = value
            Me.NotifyPropertyChanged("Betrag4")
        End Set
    End Property

    Public Property Betrag5() As Double
        Get
            Return _Betrag5
        End Get
        Set(ByVal value As Double)
            _Betrag5 = value
            Me.NotifyPropertyChanged("Betrag5")
        End Set
    End Property

    Public Property Betrag6() As Double
        Get
            Return _Betrag6
        End Get
        Set(ByVal value As Double)
            _Betrag6 = value
            Me.NotifyPropertyChanged("Betrag6")
        End Set
    End Property

    Public Property Betrag7() As Double
        Get
            Return _Betrag7
        End Get
        Set(ByVal value As Double)
            _Betrag7 = value
            Me.NotifyPropertyChanged("Betrag7")
        End Set
    End Property

    Public Property Betrag8() As Double
        Get
            Return _Betrag8
        End Get
        Set(ByVal value As Double)
            _Betrag8 = value
            Me.NotifyPropertyChanged("Betrag8")
        End Set
    End Property

    Public Property Betrag9() As Double
        Get
            Return _Betrag9
        End Get
        Set(ByVal value As Double)
            _Betrag9 = value
            Me.NotifyPropertyChanged("Betrag9")
        End Set
    End Property

    Public Property Betrag10() As Double
        Get
            Return _Betrag10
        End Get
        Set(ByVal value As Double)
            _Betrag10 = value
            Me.NotifyPropertyChanged("Betrag10")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Abrufen und Speichern"
    ''' <summary>
    ''' Builds a SELECT on tempjahr2, runs it and turns each row into a new tempjahr2. The result is
    ''' an empty collection, never Nothing, when no row matches. sFelder is either "*" or a comma
    ''' list of column names. WhereBediengung is inserted verbatim after WHERE, and an empty value
    ''' leaves out the WHERE clause. In VB a Nothing string compares equal to String.Empty, so
    ''' Nothing also means no WHERE. A Nothing sFelder fails at ToUpper.
    ''' </summary>
    Public Function Gettempjahr2(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of tempjahr2)
        Dim lstReturn As ObservableCollection(Of tempjahr2) = New ObservableCollection(Of tempjahr2)
        Dim tmp As tempjahr2 = Nothing
        altatecClient.Init(Nothing)

        Dim SQLBefehl As String = String.Empty
        ' Uppercases the list and strips the table prefix so it can be matched in the Select Case
        ' below. For example, "tempjahr2.Nummer, Betrag1" becomes {"NUMMER", " BETRAG1"}, and the
        ' leading space is removed later by Trim. The SQL itself still uses sFelder as given.
        Dim sSplit() As String = Split(sFelder.ToUpper.Replace("TEMPJAHR2.", String.Empty), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLBefehl = "SELECT * FROM tempjahr2;"
            Else
                SQLBefehl = String.Format("SELECT * FROM tempjahr2 WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLBefehl = String.Format("SELECT {0} FROM tempjahr2;", sFelder)
            Else
                SQLBefehl = String.Format("SELECT {0} FROM tempjahr2 WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Rebuilds the command straight from sFelder. For "*" this gives the same text as the
        ' branch above, so the statement that runs is the same either way.
        If WhereBediengung = String.Empty Then
            SQLBefehl = String.Format("SELECT {0} FROM tempjahr2;", sFelder)
        Else
            SQLBefehl = String.Format("SELECT {0} FROM tempjahr2 WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using dc As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQLBefehl, Datenbank)
            If dc.Reader.HasRows Then
                While dc.Reader.Read
                    tmp = New tempjahr2
                    ' With "*", the null checks go by position 0 to 12 while the values are read
                    ' by name. This assumes the table's column order is Nummer, Bezeichnung,
                    ' Betrag1 to Betrag10, TStamp. If the order differs, a NULL check can test a
                    ' different column than the one being assigned.
                    If sFelder = "*" Then
                        If Not dc.Reader.IsDBNull(0) Then tmp.Nummer = dc.Reader("Nummer")
                        If Not dc.Reader.IsDBNull(1) Then tmp.Bezeichnung = dc.Reader("Bezeichnung").ToString
                        If Not dc.Reader.IsDBNull(2) Then tmp.Betrag1 = dc.Reader("Betrag1")
                        If Not dc.Reader.IsDBNull(3) Then tmp.Betrag2 = dc.Reader("Betrag2")
                        If Not dc.Reader.IsDBNull(4) Then tmp.Betrag3 = dc.Reader("Betrag3")
                        If Not dc.Reader.IsDBNull(5) Then tmp.Betrag4 = dc.Reader("Betrag4")
                        If Not dc.Reader.IsDBNull(6) Then tmp.Betrag5 = dc.Reader("Betrag5")
                        If Not dc.Reader.IsDBNull(7) Then tmp.Betrag6 = dc.Reader("Betrag6")
                        If Not dc.Reader.IsDBNull(8) Then tmp.Betrag7 = dc.Reader("Betrag7")
                        If Not dc.Reader.IsDBNull(9) Then tmp.Betrag8 = dc.Reader("Betrag8")
                        If Not dc.Reader.IsDBNull(10) Then tmp.Betrag9 = dc.Reader("Betrag9")
                        If Not dc.Reader.IsDBNull(11) Then tmp.Betrag10 = dc.Reader("Betrag10")
                        ' TStamp is read through GetDateTime by name, while the other columns go
                        ' through the reader's indexer and VB's implicit conversion.
                        If Not dc.Reader.IsDBNull(12) Then tmp.TStamp = dc.Reader.GetDateTime("TStamp")
                    Else
                        ' Only names in the list are assigned. Any property not selected keeps its
                        ' default: -1 for Nummer, 0 for amounts, Nothing for Bezeichnung. Unknown
                        ' names fall through the Select Case, and a name listed twice is just
                        ' assigned twice. GetOrdinal looks up the name in the result set, so a
                        ' listed column that the SELECT does not return cannot be read.
                        For Each s As String In sSplit
                            Select Case s.Trim
                                Case "NUMMER" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = dc.Reader("Nummer")
                                Case "BEZEICHNUNG" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Bezeichnung")) Then tmp.Bezeichnung = dc.Reader("Bezeichnung").ToString
                                Case "BETRAG1" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag1")) Then tmp.Betrag1 = dc.Reader("Betrag1")
                                Case "BETRAG2" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag2")) Then tmp.Betrag2 = dc.Reader("Betrag2")
                                Case "BETRAG3" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag3")) Then tmp.Betrag3 = dc.Reader("Betrag3")
                                Case "BETRAG4" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag4")) Then tmp.Betrag4 = dc.Reader("Betrag4")
                                Case "BETRAG5" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag5")) Then tmp.Betrag5 = dc.Reader("Betrag5")
                                Case "BETRAG6" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag6")) Then tmp.Betrag6 = dc.Reader("Betrag6")
                                Case "BETRAG7" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag7")) Then tmp.Betrag7 = dc.Reader("Betrag7")
                                Case "BETRAG8" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag8")) Then tmp.Betrag8 = dc.Reader("Betrag8")
                                Case "BETRAG9" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag9")) Then tmp.Betrag9 = dc.Reader("Betrag9")
                                Case "BETRAG10" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Betrag10")) Then tmp.Betrag10 = dc.Reader("Betrag10")
                                Case "TSTAMP" : If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = dc.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded entity keeps the database it came from in its Database property.
                    tmp.Database = Datenbank
                    lstReturn.Add(tmp)
                End While
            End If
        End Using

        Return lstReturn
    End Function

    ''' <summary>
    ''' Writes this entity to tempjahr2, keyed by Nummer. It inserts only when no row with this
    ''' Nummer exists and AnlegenWennNeu is True. In every other case it issues an UPDATE, which
    ''' matches no row when the record is missing. The result is the ExecuteNonQuery value passed
    ''' through Convert.ToBoolean, where a numeric 0 gives False and any other number gives True.
    ''' TStamp is not part of either statement.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim bExists As Boolean = altatec.Database.MySql.existsRecord("tempjahr2", "Nummer", Nummer, Datenbank)
        Dim sSql As String = String.Empty
        ' Doubles backslashes and single quotes so Bezeichnung can sit inside the quoted SQL
        ' literal. For example, O'Neil\x becomes O''Neil\\x. The two replacements do not feed each
        ' other, so their order does not change the result.
        Dim sBezeichnung As String = Replace(Replace(Bezeichnung, "\", "\\"), "'", "''")

        If Not bExists And AnlegenWennNeu Then
            ' A new number is drawn only for the -1 marker. Any other Nummer is inserted as it is.
            ' When Datenbank is Nothing, ZählerID is called on a newly created default Database.
            ' Assigning Nummer here also raises its change notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempjahr2")
            sSql = "INSERT INTO tempjahr2(Nummer, Bezeichnung, Betrag1, Betrag2, Betrag3, Betrag4, Betrag5, Betrag6, Betrag7, Betrag8, Betrag9, Betrag10) VALUES (" & Nummer & ", '" & sBezeichnung & "', " & SqlZahl(Betrag1) & ", " & SqlZahl(Betrag2) & ", " & SqlZahl(Betrag3) & ", " & SqlZahl(Betrag4) & ", " & SqlZahl(Betrag5) & ", " & SqlZahl(Betrag6) & ", " & SqlZahl(Betrag7) & ", " & SqlZahl(Betrag8) & ", " & SqlZahl(Betrag9) & ", " & SqlZahl(Betrag10) & ");"
        Else
            ' Nummer appears both in SET and in WHERE with the same value, so this statement
            ' cannot move a row to another number.
            sSql = "UPDATE tempjahr2 SET Nummer = " & Nummer & ", Bezeichnung = '" & sBezeichnung & "', Betrag1 = " & SqlZahl(Betrag1) & ", Betrag2 = " & SqlZahl(Betrag2) & ", Betrag3 = " & SqlZahl(Betrag3) & ", Betrag4 = " & SqlZahl(Betrag4) & ", Betrag5 = " & SqlZahl(Betrag5) & ", Betrag6 = " & SqlZahl(Betrag6) & ", Betrag7 = " & SqlZahl(Betrag7) & ", Betrag8 = " & SqlZahl(Betrag8) & ", Betrag9 = " & SqlZahl(Betrag9) & ", Betrag10 = " & SqlZahl(Betrag10) & " WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes every row whose Nummer equals this entity's Nummer. For an entity still at -1, it
    ''' matches only a row stored with -1. The boolean result is formed the same way as in Update.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempjahr2 WHERE Nummer = " & Nummer, Datenbank))
    End Function
#End Region

End Class
