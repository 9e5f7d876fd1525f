' Two entity classes, temproute and tempsbdruck, each hold one row of the MySQL table of the same
' name and raise a change notice from every property setter. Each class has a Get function that
' builds a SELECT from a column list and a WHERE text, reads every result row into a new instance,
' and gives each instance the Database it came from. Update checks by Nummer whether the row
' exists. It then either inserts the row, drawing a counter value first when Nummer is still -1,
' or updates it, and Delete removes the row by Nummer. Both classes pass string values through the
' same kind of private SqlText helper before putting them between quotes in the SQL text.
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports Microsoft.Win32

''' <summary>
''' One row of table temproute. The property names match the column names the reader looks up, so
''' renaming a property also means changing the string literals in Gettemproute and Update.
''' </summary>
Public Class temproute
    Inherits EntitieBase
    ''' <summary>
    ''' -1 marks an instance that has no Nummer yet; Update replaces it with a counter value before
    ''' an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _FB1 As String
    Private _Strasse As String
    Private _Hausnummer As String
    Private _PLZ As String
    Private _Ort As String
    Private _Land As String
    Private _Computername As String
    Private _Sort As Long
    Private _TStamp As Date
    Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the fields directly, so building an object this way raises no change notices, unlike
    ''' setting the properties one by one.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal fb1 As String, ByVal strasse As String, ByVal hausnummer As String, ByVal plz As String, ByVal ort As String, ByVal land As String, ByVal computername As String, ByVal sort As Long, ByVal tstamp As Date)
        _Nummer = nummer
        _FB1 = fb1
        _Strasse = strasse
        _Hausnummer = hausnummer
        _PLZ = plz
        _Ort = ort
        _Land = land
        _Computername = computername
        _Sort = sort
        _TStamp = tstamp
    End Sub
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' NotifyPropertyChanged comes from EntitieBase; the string passed must equal the
            ' property name for a binding to react to the change.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property FB1 As String
        Get
            Return _FB1
        End Get
        Set(ByVal value As String)
            _FB1 = value
            NotifyPropertyChanged("FB1")
        End Set
    End Property
    Public Property Strasse As String
        Get
            Return _Strasse
        End Get
        Set(ByVal value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property
    Public Property Hausnummer As String
        Get
            Return _Hausnummer
        End Get
        Set(ByVal value As String)
            _Hausnummer = value
            NotifyPropertyChanged("Hausnummer")
        End Set
    End Property
    Public Property PLZ As String
        Get
            Return _PLZ
        End Get
        Set(ByVal value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ")
        End Set
    End Property
    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(ByVal value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property
    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(ByVal value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property
    Public Property Computername As String
        Get
            Return _Computername
        End Get
        Set(ByVal value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property
    Public Property Sort As Long
        Get
            Return _Sort
        End Get
        Set(ByVal value As Long)
            _Sort = value
            NotifyPropertyChanged("Sort")
        End Set
    End Property
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' sFelder is either "*" or a comma list of column names, which may carry the prefix temproute.
    ''' WhereBediengung is placed verbatim after WHERE, and an empty string leaves the clause out.
    ''' When no row matches, the result is an empty collection.
    ''' </summary>
    Function Gettemproute(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of temproute)
        Dim olist As New ObservableCollection(Of temproute)
        Call altatecClient.Init(Nothing)
        Dim Command As String = String.Empty
        ' For example, "temproute.Nummer, Ort" gives Spalten {"NUMMER", " ORT"}; the leading space
        ' is removed by Trim in the Select Case below. The prefix is stripped only here, and
        ' sFelder goes into the SQL as given.
        Dim Spalten() As String = Split(sFelder.ToUpper.Replace("TEMPROUTE.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Command = "SELECT * FROM temproute;"
            Else
                Command = String.Format("SELECT * FROM temproute WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Command = String.Format("SELECT {0} FROM temproute;", sFelder)
            Else
                Command = String.Format("SELECT {0} FROM temproute WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' Command is assigned here on every call. With sFelder "*" and an empty condition, this
        ' gives "SELECT * FROM temproute;".
        If WhereBediengung = String.Empty Then
            Command = String.Format("SELECT {0} FROM temproute;", sFelder)
        Else
            Command = String.Format("SELECT {0} FROM temproute WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' Using disposes the container when the block ends, including when a conversion throws in
        ' the middle of the rows.
        Using DC = altatec.Database.MySql.GetContainer(Command, Datenbank)
            If DC.Reader.HasRows Then
                Do While DC.Reader.Read
                    Dim temp As New temproute
                    ' The null checks here use positions 0 to 9, but the values are read by name.
                    ' This relies on the table's columns being in the order Nummer, FB1, Strasse,
                    ' Hausnummer, PLZ, Ort, Land, Computername, Sort, TStamp.
                    If sFelder = "*" Then
                        If Not DC.Reader.IsDBNull(0) Then
                            ' CType to Long accepts any numeric column type that converts without
                            ' overflow; a value outside the Long range throws.
                            temp.Nummer = CType(DC.Reader.Item("Nummer"), Long)
                        End If
                        If Not DC.Reader.IsDBNull(1) Then
                            temp.FB1 = DC.Reader.Item("FB1").ToString
                        End If
                        If Not DC.Reader.IsDBNull(2) Then
                            temp.Strasse = DC.Reader.Item("Strasse").ToString
                        End If
                        If Not DC.Reader.IsDBNull(3) Then
                            temp.Hausnummer = DC.Reader.Item("Hausnummer").ToString
                        End If
                        If Not DC.Reader.IsDBNull(4) Then
                            temp.PLZ = DC.Reader.Item("PLZ").ToString
                        End If
                        If Not DC.Reader.IsDBNull(5) Then
                            temp.Ort = DC.Reader.Item("Ort").ToString
                        End If
                        If Not DC.Reader.IsDBNull(6) Then
                            temp.Land = DC.Reader.Item("Land").ToString
                        End If
                        If Not DC.Reader.IsDBNull(7) Then
                            temp.Computername = DC.Reader.Item("Computername").ToString
                        End If
                        If Not DC.Reader.IsDBNull(8) Then
                            temp.Sort = CType(DC.Reader.Item("Sort"), Long)
                        End If
                        If Not DC.Reader.IsDBNull(9) Then
                            temp.TStamp = DC.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Only names that match a Case are mapped, and any other entry in the list
                        ' falls through and is ignored. A property that was not selected keeps its
                        ' default: Nummer -1, strings Nothing, Sort 0, TStamp the zero Date. A
                        ' column listed twice is simply assigned twice with the same value.
                        For Each Spalte In Spalten
                            Select Case Spalte.Trim
                                Case "NUMMER"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Nummer")) Then
                                        temp.Nummer = CType(DC.Reader.Item("Nummer"), Long)
                                    End If
                                Case "FB1"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("FB1")) Then
                                        temp.FB1 = DC.Reader.Item("FB1").ToString
                                    End If
                                Case "STRASSE"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Strasse")) Then
                                        temp.Strasse = DC.Reader.Item("Strasse").ToString
                                    End If
                                Case "HAUSNUMMER"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Hausnummer")) Then
                                        temp.Hausnummer = DC.Reader.Item("Hausnummer").ToString
                                    End If
                                Case "PLZ"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("PLZ")) Then
                                        temp.PLZ = DC.Reader.Item("PLZ").ToString
                                    End If
                                Case "ORT"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Ort")) Then
                                        temp.Ort = DC.Reader.Item("Ort").ToString
                                    End If
                                Case "LAND"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Land")) Then
                                        temp.Land = DC.Reader.Item("Land").ToString
                                    End If
                                Case "COMPUTERNAME"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Computername")) Then
                                        temp.Computername = DC.Reader.Item("Computername").ToString
                                    End If
                                Case "SORT"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Sort")) Then
                                        temp.Sort = CType(DC.Reader.Item("Sort"), Long)
                                    End If
                                Case "TSTAMP"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("TStamp")) Then
                                        temp.TStamp = DC.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded instance keeps the Database it was read from on the Database
                    ' property inherited from EntitieBase.
                    temp.Database = Datenbank
                    olist.Add(temp)
                Loop
            End If
        End Using
        Return olist
    End Function
    ''' <summary>
    ''' Returns the result of a single INSERT or UPDATE statement. The choice depends on whether a
    ''' row with the current Nummer exists and on AnlegenWennNeu.
    ''' </summary>
    Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim ex As Boolean = altatec.Database.MySql.existsRecord("temproute", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' The INSERT runs only when the row is missing and AnlegenWennNeu is True. Every other
        ' case runs the UPDATE, so a missing row with AnlegenWennNeu False results in an UPDATE
        ' that matches no row.
        If ex = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' When Datenbank is Nothing, a new Database instance supplies the counter value,
                ' while the INSERT itself is still executed with Datenbank.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("temproute")
            End If
            ' Long values are joined in without quotes and strings go through SqlText inside
            ' single quotes. Because & treats Nothing as an empty string, a property left Nothing,
            ' such as Ort, is written as ''.
            SQL = "INSERT INTO temproute(Nummer, FB1, Strasse, Hausnummer, PLZ, Ort, Land, Computername, Sort) VALUES (" & Nummer & ", '" & SqlText(FB1) & "', '" & SqlText(Strasse) & "', '" & SqlText(Hausnummer) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', '" & SqlText(Land) & "', '" & SqlText(Computername) & "', " & Sort & ");"
        Else
            ' Nummer appears in SET and in WHERE with the same value, so this statement changes
            ' every listed column except the key.
            SQL = "UPDATE temproute SET Nummer = " & Nummer & ", FB1 = '" & SqlText(FB1) & "', Strasse = '" & SqlText(Strasse) & "', Hausnummer = '" & SqlText(Hausnummer) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Land = '" & SqlText(Land) & "', Computername = '" & SqlText(Computername) & "', Sort = " & Sort & " WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function
    Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Removes the row or rows whose Nummer equals the current value. On an instance that was
        ' never saved, Nummer is still -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM temproute WHERE Nummer = " & Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' Returns Nothing unchanged. MySqlHelper.EscapeString escapes quote and backslash characters
    ''' so that the value cannot end its surrounding single quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
''' <summary>
''' One row of table tempsbdruck. It uses the same load, save and delete pattern as temproute, with
''' the columns Nummer, ComputerName, ASPNummer and TStamp.
''' </summary>
Public Class tempsbdruck
    Inherits EntitieBase
    ''' <summary>
    ''' -1 means no Nummer has been assigned yet; Update draws one from the counter for
    ''' "tempsbdruck" before an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ComputerName As String
    Private _ASPNummer As Long
    Private _TStamp As Date
    Sub New()
    End Sub
    Sub New(ByVal nummer As Long, ByVal computername As String, ByVal aspnummer As Long, ByVal tstamp As Date)
        _Nummer = nummer
        _ComputerName = computername
        _ASPNummer = aspnummer
        _TStamp = tstamp
    End Sub
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ComputerName As String
        Get
            Return _ComputerName
        End Get
        Set(ByVal value As String)
            _ComputerName = value
            NotifyPropertyChanged("ComputerName")
        End Set
    End Property
    Public Property ASPNummer As Long
        Get
            Return _ASPNummer
        End Get
        Set(ByVal value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' Works like Gettemproute. The optional column prefix is tempsbdruck., and an empty
    ''' WhereBediengung selects every row.
    ''' </summary>
    Function Gettempsbdruck(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of tempsbdruck)
        Dim olist As New ObservableCollection(Of tempsbdruck)
        Call altatecClient.Init(Nothing)
        Dim Command As String = String.Empty
        ' For example, "tempsbdruck.ComputerName,ASPNummer" becomes {"COMPUTERNAME", "ASPNUMMER"},
        ' which matches two of the four Case labels below.
        Dim Spalten() As String = Split(sFelder.ToUpper.Replace("TEMPSBDRUCK.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Command = "SELECT * FROM tempsbdruck;"
            Else
                Command = String.Format("SELECT * FROM tempsbdruck WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Command = String.Format("SELECT {0} FROM tempsbdruck;", sFelder)
            Else
                Command = String.Format("SELECT {0} FROM tempsbdruck WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            Command = String.Format("SELECT {0} FROM tempsbdruck;", sFelder)
        Else
            Command = String.Format("SELECT {0} FROM tempsbdruck WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using DC = altatec.Database.MySql.GetContainer(Command, Datenbank)
            If DC.Reader.HasRows Then
                Do While DC.Reader.Read
                    Dim temp As New tempsbdruck
                    ' The positions 0 to 3 assume the column order Nummer, ComputerName,
                    ' ASPNummer, TStamp; the values themselves are fetched by name.
                    If sFelder = "*" Then
                        If Not DC.Reader.IsDBNull(0) Then
                            temp.Nummer = CType(DC.Reader.Item("Nummer"), Long)
                        End If
                        If Not DC.Reader.IsDBNull(1) Then
                            temp.ComputerName = DC.Reader.Item("ComputerName").ToString
                        End If
                        If Not DC.Reader.IsDBNull(2) Then
                            temp.ASPNummer = CType(DC.Reader.Item("ASPNummer"), Long)
                        End If
                        If Not DC.Reader.IsDBNull(3) Then
                            temp.TStamp = DC.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Names that are not among the four Case labels are skipped, and an
                        ' unselected property keeps its default value.
                        For Each Spalte In Spalten
                            Select Case Spalte.Trim
                                Case "NUMMER"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Nummer")) Then
                                        temp.Nummer = CType(DC.Reader.Item("Nummer"), Long)
                                    End If
                                Case "COMPUTERNAME"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("ComputerName")) Then
                                        temp.ComputerName = DC.Reader.Item("ComputerName").ToString
                                    End If
                                Case "ASPNUMMER"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("ASPNummer")) Then
                                        temp.ASPNummer = CType(DC.Reader.Item("ASPNummer"), Long)
                                    End If
                                Case "TSTAMP"
                                    If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("TStamp")) Then
                                        temp.TStamp = DC.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each returned instance carries the Database it was read from.
                    temp.Database = Datenbank
                    olist.Add(temp)
                Loop
            End If
        End Using
        Return olist
    End Function
    Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim ex As Boolean = altatec.Database.MySql.existsRecord("tempsbdruck", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' Because both conditions are checked together, a missing row with AnlegenWennNeu False
        ' falls through to the UPDATE branch.
        If ex = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                Nummer = If(Datenbank, New Database.Database()).ZählerID("tempsbdruck")
            End If
            ' Only Nummer, ComputerName and ASPNummer are listed; a ComputerName of Nothing
            ' becomes '' through the & join.
            SQL = "INSERT INTO tempsbdruck(Nummer, ComputerName, ASPNummer) VALUES (" & Nummer & ", '" & SqlText(ComputerName) & "', " & ASPNummer & ");"
        Else
            ' The WHERE clause uses the same Nummer as the SET part, so the row is found and
            ' rewritten under an unchanged key.
            SQL = "UPDATE tempsbdruck SET Nummer = " & Nummer & ", ComputerName = '" & SqlText(ComputerName) & "', ASPNummer = " & ASPNummer & " WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function
    Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes by Nummer only and reports the result through Convert.ToBoolean, so a numeric 0
        ' gives False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempsbdruck WHERE Nummer = " & Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' Same behaviour as temproute.SqlText: Nothing is returned as is, and any other string comes
    ''' back with its quote and backslash characters escaped for MySQL.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
