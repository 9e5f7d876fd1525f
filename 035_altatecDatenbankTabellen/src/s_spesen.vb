' Maps rows of the s_spesen table onto bindable objects and writes them back. Each row holds a
' Land, the three amounts Zahl24std, Zahl14std and Zahl8std, Nacht, and two deductions, AbzugEUR
' and AbzugProzent. Gets_spesen builds a SELECT from a column list and a where text and makes one
' s_spesen per row, keeping the Datenbank on each. Update decides between INSERT and UPDATE by
' whether the Nummer exists, drawing a counter value for -1. Text goes through SqlText and numbers
' through SqlZahl, so every literal is built the same way whatever the current culture.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports altatec.Database
Imports altatec.Database.MySql
Public Class s_spesen
    Inherits EntitieBase

    ''' <summary>
    ''' -1 stands for a record without a key; Update swaps it for a counter value before the INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Land As String
    Private _Zahl24std As Double
    Private _Zahl14std As Double
    Private _Zahl8std As Double
    Private _Nacht As Double
    Private _AbzugEUR As Double
    Private _AbzugProzent As Double
    Private _TStamp As DateTime

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns all nine fields directly, so no notifications fire during construction.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal land As String, ByVal zahl24std As Double, ByVal zahl14std As Double, ByVal zahl8std As Double, ByVal nacht As Double, ByVal abzugeur As Double, ByVal abzugprozent As Double, ByVal tstamp As DateTime)
        _Nummer = nummer
        _Land = land
        _Zahl24std = zahl24std
        _Zahl14std = zahl14std
        _Zahl8std = zahl8std
        _Nacht = nacht
        _AbzugEUR = abzugeur
        _AbzugProzent = abzugprozent
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Every setter raises the notification named after its property, whether or not the value
    ''' changed.
    ''' </summary>
    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property Land() As String
        Get
            Return _Land
        End Get
        Set(ByVal value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property

    Property Zahl24std() As Double
        Get
            Return _Zahl24std
        End Get
        Set(ByVal value As Double)
            _Zahl24std = value
            NotifyPropertyChanged("Zahl24std")
        End Set
    End Property

    Property Zahl14std() As Double
        Get
            Return _Zahl14std
        End Get
        Set(ByVal value As Double)
            _Zahl14std = value
            NotifyPropertyChanged("Zahl14std")
        End Set
    End Property

    Property Zahl8std() As Double
        Get
            Return _Zahl8std
        End Get
        Set(ByVal value As Double)
            _Zahl8std = value
            NotifyPropertyChanged("Zahl8std")
        End Set
    End Property

    Property Nacht() As Double
        Get
            Return _Nacht
        End Get
        Set(ByVal value As Double)
            _Nacht = value
            NotifyPropertyChanged("Nacht")
        End Set
    End Property

    Property AbzugEUR() As Double
        Get
            Return _AbzugEUR
        End Get
        Set(ByVal value As Double)
            _AbzugEUR = value
            NotifyPropertyChanged("AbzugEUR")
        End Set
    End Property

    Property AbzugProzent() As Double
        Get
            Return _AbzugProzent
        End Get
        Set(ByVal value As Double)
            _AbzugProzent = value
            NotifyPropertyChanged("AbzugProzent")
        End Set
    End Property

    Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' sFelder is * or comma-separated column names, with or without the s_spesen. prefix;
    ''' WhereBediengung follows WHERE verbatim, and an empty or Nothing value drops the clause. No
    ''' matching rows give an empty collection.
    ''' </summary>
    Public Function Gets_spesen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of s_spesen)
        Dim result As New ObservableCollection(Of s_spesen)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' For s_spesen.Land, Nacht the list becomes LAND and " NACHT"; the Trim in the loop makes
        ' the second one match. A Nothing sFelder throws here.
        Dim FelderListe As String() = Split(sFelder.ToUpper.Replace("S_SPESEN.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM s_spesen;"
            Else
                sql = String.Format("SELECT * FROM s_spesen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM s_spesen;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM s_spesen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' These lines build the statement that runs; with * and no condition it is SELECT * FROM
        ' s_spesen; as above.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM s_spesen;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM s_spesen WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using container = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read
                    Dim newT As New s_spesen
                    ' NULL is checked by position 0 to 8, so the table order must be Nummer, Land,
                    ' Zahl24std, Zahl14std, Zahl8std, Nacht, AbzugEUR, AbzugProzent, TStamp.
                    ' Non-text values arrive as Object and are converted implicitly to Long or
                    ' Double on assignment.
                    If sFelder = "*" Then
                        If Not container.Reader.IsDBNull(0) Then newT.Nummer = container.Reader.Item("Nummer")
                        If Not container.Reader.IsDBNull(1) Then newT.Land = container.Reader.Item("Land").ToString
                        If Not container.Reader.IsDBNull(2) Then newT.Zahl24std = container.Reader.Item("Zahl24std")
                        If Not container.Reader.IsDBNull(3) Then newT.Zahl14std = container.Reader.Item("Zahl14std")
                        If Not container.Reader.IsDBNull(4) Then newT.Zahl8std = container.Reader.Item("Zahl8std")
                        If Not container.Reader.IsDBNull(5) Then newT.Nacht = container.Reader.Item("Nacht")
                        If Not container.Reader.IsDBNull(6) Then newT.AbzugEUR = container.Reader.Item("AbzugEUR")
                        If Not container.Reader.IsDBNull(7) Then newT.AbzugProzent = container.Reader.Item("AbzugProzent")
                        If Not container.Reader.IsDBNull(8) Then newT.TStamp = container.Reader.GetDateTime("TStamp")
                    Else
                        ' Each requested name is looked up by its column name through GetOrdinal;
                        ' names with no Case label are passed over, and unrequested amounts stay
                        ' 0.
                        For Each strFeld In FelderListe
                            Select Case strFeld.Trim
                                Case "NUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then newT.Nummer = container.Reader.Item("Nummer")
                                Case "LAND" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Land")) Then newT.Land = container.Reader.Item("Land").ToString
                                Case "ZAHL24STD" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zahl24std")) Then newT.Zahl24std = container.Reader.Item("Zahl24std")
                                Case "ZAHL14STD" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zahl14std")) Then newT.Zahl14std = container.Reader.Item("Zahl14std")
                                Case "ZAHL8STD" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zahl8std")) Then newT.Zahl8std = container.Reader.Item("Zahl8std")
                                Case "NACHT" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nacht")) Then newT.Nacht = container.Reader.Item("Nacht")
                                Case "ABZUGEUR" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbzugEUR")) Then newT.AbzugEUR = container.Reader.Item("AbzugEUR")
                                Case "ABZUGPROZENT" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbzugProzent")) Then newT.AbzugProzent = container.Reader.Item("AbzugProzent")
                                Case "TSTAMP" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then newT.TStamp = container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' The record keeps the Datenbank it was read from.
                    newT.Database = Datenbank
                    result.Add(newT)
                End While
            End If
        End Using
        Return result
    End Function


    ''' <summary>
    ''' Returns what ExecuteNonQuery reports. A missing row with AnlegenWennNeu False still produces
    ''' an UPDATE, which matches no row. TStamp is in neither statement.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        Dim exists = altatec.Database.MySql.existsRecord("s_spesen", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            ' The existence check above ran before this, with -1. A Nothing Datenbank makes the
            ' counter come from a new Database instance.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_spesen")
            End If
            ' Amounts are written unquoted; SqlZahl keeps a decimal point in each, so the eight
            ' values stay eight.
            sql = "INSERT INTO s_spesen(Nummer, Land, Zahl24std, Zahl14std, Zahl8std, Nacht, AbzugEUR, AbzugProzent) VALUES (" & Nummer & ", '" & SqlText(Land) & "', " & SqlZahl(Zahl24std) & ", " & SqlZahl(Zahl14std) & ", " & SqlZahl(Zahl8std) & ", " & SqlZahl(Nacht) & ", " & SqlZahl(AbzugEUR) & ", " & SqlZahl(AbzugProzent) & ");"
        Else
            sql = "UPDATE s_spesen SET Nummer = " & Nummer & ", Land = '" & SqlText(Land) & "', Zahl24std = " & SqlZahl(Zahl24std) & ", Zahl14std = " & SqlZahl(Zahl14std) & ", Zahl8std = " & SqlZahl(Zahl8std) & ", Nacht = " & SqlZahl(Nacht) & ", AbzugEUR = " & SqlZahl(AbzugEUR) & ", AbzugProzent = " & SqlZahl(AbzugProzent) & " WHERE Nummer = " & Nummer & ";"
        End If
        result = altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
        Return result
    End Function

    ''' <summary>
    ''' Deletes by the current Nummer; an object still at -1 targets Nummer = -1.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        result = altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_spesen WHERE Nummer = " & Nummer, Datenbank)
        Return result
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so a missing Land is stored as ''; other text is escaped so
    ''' a quote cannot end the literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' InvariantCulture always writes a point: 12.5 becomes 12.5, whereas a German culture would
    ''' give 12,5, which SQL reads as two separate values.
    ''' </summary>
    Private Shared Function SqlZahl(ByVal value As Double) As String
        Return value.ToString(CultureInfo.InvariantCulture)
    End Function

End Class
