Imports System.Collections.ObjectModel
Imports altatec.Database.DisposableContainer
Imports altatec.MVVM
Imports MySql.Data.MySqlClient
''' <summary>
''' Entity for one row of table angebotposzusatztext: a Nummer key, an IPosNr, four text fields and
''' a timestamp. Its methods load lists of rows, save this row and delete it by Nummer, and every
''' loaded record keeps a reference to the Database it was read from.
''' </summary>
Public Class angebotposzusatztext
    Inherits EntitieBase
#Region "Variablen"
    ''' <summary>
    ''' -1 marks a record that has no number yet. Update with AnlegenWennNeu asks the counter for a
    ''' new value only while Nummer is still -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _IPosNr As Long
    Private _ZText1 As String
    Private _ZText2 As String
    Private _ZText3 As String
    Private _ZText4 As String
    Private _TStamp As DateTime
#End Region

#Region "Construktoren"

    ''' <summary>
    ''' Leaves Nummer at -1 and every other field at its default: Nothing for the strings and
    ''' DateTime.MinValue for TStamp.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters it raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal iposnr As Long, ByVal ztext1 As String, ByVal ztext2 As String, ByVal ztext3 As String, ByVal ztext4 As String, ByVal tstamp As DateTime)
        Me._Nummer = nummer
        Me._IPosNr = iposnr
        Me._ZText1 = ztext1
        Me._ZText2 = ztext2
        Me._ZText3 = ztext3
        Me._ZText4 = ztext4
        Me._TStamp = tstamp
    End Sub

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Each setter stores the value and then notifies under the property's own name. There is no
    ''' equality check, so assigning the same value again still raises a notification.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property IPosNr() As Long
        Get
            Return Me._IPosNr
        End Get
        Set(ByVal value As Long)
            Me._IPosNr = value
            NotifyPropertyChanged("IPosNr")
        End Set
    End Property

    Public Property ZText1() As String
        Get
            Return Me._ZText1
        End Get
        Set(ByVal value As String)
            Me._ZText1 = value
            NotifyPropertyChanged("ZText1")
        End Set
    End Property

    Public Property ZText2() As String
        Get
            Return Me._ZText2
        End Get
        Set(ByVal value As String)
            Me._ZText2 = value
            NotifyPropertyChanged("ZText2")
        End Set
    End Property

    Public Property ZText3() As String
        Get
            Return Me._ZText3
        End Get
        Set(ByVal value As String)
            Me._ZText3 = value
            NotifyPropertyChanged("ZText3")
        End Set
    End Property

    Public Property ZText4() As String
        Get
            Return Me._ZText4
        End Get
        Set(ByVal value As String)
            Me._ZText4 = value
            NotifyPropertyChanged("ZText4")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region "Services"

    ''' <summary>
    ''' Builds a SELECT from sFelder and WhereBediengung and turns each result row into a new
    ''' entity. Both arguments are inserted into the statement as text. sFelder is either exactly
    ''' "*" or a comma list of column names, and an empty WhereBediengung means no WHERE clause.
    ''' When the query returns no rows, the result is an empty collection.
    ''' </summary>
    Public Function Getangebotposzusatztext(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of angebotposzusatztext)
        Dim Output As New ObservableCollection(Of angebotposzusatztext)
        altatecClient.Init(Nothing)
        Dim Sql As String = String.Empty

        ' This normalised copy is used only to map columns to properties: it is upper-cased,
        ' stripped of the table prefix and split at commas. For example,
        ' "angebotposzusatztext.Nummer, ZText1" gives "NUMMER" and " ZTEXT1", and Trim below turns
        ' the second into ZTEXT1. The SQL itself uses sFelder unchanged.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("ANGEBOTPOSZUSATZTEXT.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then Sql = "SELECT * FROM angebotposzusatztext;" Else Sql = String.Format("SELECT * FROM angebotposzusatztext WHERE {0}; ", WhereBediengung)
        Else
            If WhereBediengung = String.Empty Then
                Sql = String.Format("SELECT {0} FROM angebotposzusatztext;", sFelder)
            Else
                Sql = String.Format("SELECT {0} FROM angebotposzusatztext WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment replaces whatever the block above produced, so this is the statement
        ' that runs. For sFelder "*" it yields the same text as that block.
        If WhereBediengung = String.Empty Then
            Sql = String.Format("SELECT {0} FROM angebotposzusatztext;", sFelder)
        Else
            Sql = String.Format("SELECT {0} FROM angebotposzusatztext WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Result As Database.DisposableContainer = altatec.Database.MySql.GetContainer(Sql, Datenbank)
            ' Rows are read one at a time inside the Using block, so the container is disposed
            ' once the loop ends or throws.
            If Result.Reader.HasRows Then
                Do While Result.Reader.Read()
                    Dim Neues_Rec As New angebotposzusatztext
                    ' Only the exact string "*" takes this path. A value such as " *" goes to the
                    ' field list instead, matches no case and yields records with default values.
                    If sFelder = "*" Then
                        ' Here the null checks use positions 0 to 6 while the values are read by
                        ' name. The table's column order must therefore be Nummer, IPosNr, ZText1
                        ' to ZText4, TStamp. A null column leaves its property at the default, so
                        ' a null Nummer stays -1.
                        If Not Result.Reader.IsDBNull(0) Then Neues_Rec.Nummer = CLng(Result.Reader("Nummer"))
                        If Not Result.Reader.IsDBNull(1) Then Neues_Rec.IPosNr = CLng(Result.Reader("IPosNr"))
                        If Not Result.Reader.IsDBNull(2) Then Neues_Rec.ZText1 = Result.Reader("ZText1").ToString()
                        If Not Result.Reader.IsDBNull(3) Then Neues_Rec.ZText2 = Result.Reader("ZText2").ToString()
                        If Not Result.Reader.IsDBNull(4) Then Neues_Rec.ZText3 = Result.Reader("ZText3").ToString()
                        If Not Result.Reader.IsDBNull(5) Then Neues_Rec.ZText4 = Result.Reader("ZText4").ToString()
                        If Not Result.Reader.IsDBNull(6) Then Neues_Rec.TStamp = Result.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed columns are copied, and properties that are not listed
                        ' keep their defaults. Names that match no case are skipped. A name that
                        ' matches a case but is missing from the result set makes GetOrdinal
                        ' throw.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("Nummer")) Then Neues_Rec.Nummer = CLng(Result.Reader("Nummer"))
                                Case "IPOSNR"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("IPosNr")) Then Neues_Rec.IPosNr = CLng(Result.Reader("IPosNr"))
                                Case "ZTEXT1"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("ZText1")) Then Neues_Rec.ZText1 = Result.Reader("ZText1").ToString()
                                Case "ZTEXT2"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("ZText2")) Then Neues_Rec.ZText2 = Result.Reader("ZText2").ToString()
                                Case "ZTEXT3"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("ZText3")) Then Neues_Rec.ZText3 = Result.Reader("ZText3").ToString()
                                Case "ZTEXT4"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("ZText4")) Then Neues_Rec.ZText4 = Result.Reader("ZText4").ToString()
                                Case "TSTAMP"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("TStamp")) Then Neues_Rec.TStamp = Result.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Ties each loaded record to the Database it was read from.
                    Neues_Rec.Database = Datenbank
                    Output.Add(Neues_Rec)
                Loop
            End If
        End Using
        Return Output
    End Function

    ''' <summary>
    ''' Chooses between INSERT and UPDATE. It inserts only when no row with this Nummer exists and
    ''' AnlegenWennNeu is True. Otherwise it updates the row keyed on Nummer, which matches no row
    ''' if the record is absent. It returns the Boolean result of ExecuteNonQuery.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim Result As Boolean
        Dim anlegen As Boolean = altatec.Database.MySql.existsRecord("angebotposzusatztext", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty
        ' And evaluates both operands, and existsRecord has already run above in either case.
        If anlegen = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                ' Falls back to a new Database object for the counter when Datenbank is Nothing.
                ' The statement itself still runs against Datenbank.
                Dim myZähler As Database.Database = If(Datenbank, New Database.Database())
                ' Assigning through the property raises a change notification for Nummer before
                ' the INSERT runs, and the new value is the one used in the statement.
                Nummer = myZähler.ZählerID("angebotposzusatztext")
            End If

            ' Numbers are concatenated as they are, while texts pass through SqlText and are
            ' wrapped in single quotes. TStamp is not part of either statement.
            sql = "INSERT INTO angebotposzusatztext(" & "Nummer" & ", " & "IPosNr" & ", " & "ZText1" & ", " & "ZText2" & ", " & "ZText3" & ", " & "ZText4" & ") VALUES (" & Nummer & ", " & IPosNr & ", '" & SqlText(ZText1) & "', '" & SqlText(ZText2) & "', '" & SqlText(ZText3) & "', '" & SqlText(ZText4) & "');"

        Else
            ' Nummer appears in both SET and WHERE, so it is written back with its own value.
            sql = "UPDATE angebotposzusatztext SET " & "Nummer" & " = " & Nummer & ", " & "IPosNr" & " = " & IPosNr & ", " & "ZText1" & " = '" & SqlText(ZText1) & "', " & "ZText2" & " = '" & SqlText(ZText2) & "', " & "ZText3" & " = '" & SqlText(ZText3) & "', " & "ZText4" & " = '" & SqlText(ZText4) & "' WHERE " & "Nummer" & " = " & Nummer & ";"

        End If
        Result = altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
        Return Result
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Removes the row whose Nummer equals this record's Nummer. For a record that was never
        ' numbered, that value is -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM angebotposzusatztext WHERE " & "Nummer" & " = " & Me.Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string, so a Nothing text is stored as ''. Other values are escaped
    ''' with MySqlHelper.EscapeString so they can sit inside a single-quoted literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class

''' <summary>
''' Entity for table anredeasp with a Nummer key, an ASPNummer, User, Anrede, Gruss and a timestamp.
''' Loading, saving and deleting follow the same steps as in angebotposzusatztext; only the columns
''' differ.
''' </summary>
Public Class anredeasp
    Inherits EntitieBase
#Region "Variablen"
    ''' <summary>
    ''' Same -1 sentinel for a record not yet numbered, checked by Update before it asks the
    ''' counter.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ASPNummer As Long
    Private _User As String
    Private _Anrede As String
    Private _Gruss As String
    Private _TStamp As DateTime
#End Region

#Region "Construktoren"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Direct field assignment, so no change notifications are raised.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal aspnummer As Long, ByVal user As String, ByVal anrede As String, ByVal gruss As String, ByVal tstamp As DateTime)
        Me._Nummer = nummer
        Me._ASPNummer = aspnummer
        Me._User = user
        Me._Anrede = anrede
        Me._Gruss = gruss
        Me._TStamp = tstamp
    End Sub

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' As in the other entity, each setter notifies by property name even when the value is
    ''' unchanged.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property ASPNummer() As Long
        Get
            Return Me._ASPNummer
        End Get
        Set(ByVal value As Long)
            Me._ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property User() As String
        Get
            Return Me._User
        End Get
        Set(ByVal value As String)
            Me._User = value
            NotifyPropertyChanged("User")
        End Set
    End Property

    Public Property Anrede() As String
        Get
            Return Me._Anrede
        End Get
        Set(ByVal value As String)
            Me._Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property

    Public Property Gruss() As String
        Get
            Return Me._Gruss
        End Get
        Set(ByVal value As String)
            Me._Gruss = value
            NotifyPropertyChanged("Gruss")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region "Services"

    ''' <summary>
    ''' Loads anredeasp rows with the same rules: sFelder is "*" or a comma list, WhereBediengung is
    ''' raw text or empty, and no rows gives an empty collection.
    ''' </summary>
    Public Function Getanredeasp(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of anredeasp)
        Dim Output As New ObservableCollection(Of anredeasp)
        altatecClient.Init(Nothing)
        Dim Sql As String = String.Empty

        ' The prefix stripped here is "ANREDEASP.". For example, "anredeasp.User,Gruss" maps to
        ' USER and GRUSS.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("ANREDEASP.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then Sql = "SELECT * FROM anredeasp;" Else Sql = String.Format("SELECT * FROM anredeasp WHERE {0}; ", WhereBediengung)
        Else
            If WhereBediengung = String.Empty Then
                Sql = String.Format("SELECT {0} FROM anredeasp;", sFelder)
            Else
                Sql = String.Format("SELECT {0} FROM anredeasp WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This statement overrides the one built just above and is the one executed.
        If WhereBediengung = String.Empty Then
            Sql = String.Format("SELECT {0} FROM anredeasp;", sFelder)
        Else
            Sql = String.Format("SELECT {0} FROM anredeasp WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Result As Database.DisposableContainer = altatec.Database.MySql.GetContainer(Sql, Datenbank)
            If Result.Reader.HasRows Then
                Do While Result.Reader.Read()
                    Dim Neues_Rec As New anredeasp
                    If sFelder = "*" Then
                        ' The "*" path expects the columns in the order Nummer, ASPNummer, User,
                        ' Anrede, Gruss, TStamp at positions 0 to 5.
                        If Not Result.Reader.IsDBNull(0) Then Neues_Rec.Nummer = CLng(Result.Reader("Nummer"))
                        If Not Result.Reader.IsDBNull(1) Then Neues_Rec.ASPNummer = CLng(Result.Reader("ASPNummer"))
                        If Not Result.Reader.IsDBNull(2) Then Neues_Rec.User = Result.Reader("User").ToString()
                        If Not Result.Reader.IsDBNull(3) Then Neues_Rec.Anrede = Result.Reader("Anrede").ToString()
                        If Not Result.Reader.IsDBNull(4) Then Neues_Rec.Gruss = Result.Reader("Gruss").ToString()
                        If Not Result.Reader.IsDBNull(5) Then Neues_Rec.TStamp = Result.Reader.GetDateTime("TStamp")
                    Else
                        ' Listed names are matched after Trim. Unknown names are ignored, and a
                        ' known name missing from the result makes GetOrdinal throw.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("Nummer")) Then Neues_Rec.Nummer = CLng(Result.Reader("Nummer"))
                                Case "ASPNUMMER"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("ASPNummer")) Then Neues_Rec.ASPNummer = CLng(Result.Reader("ASPNummer"))
                                Case "USER"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("User")) Then Neues_Rec.User = Result.Reader("User").ToString()
                                Case "ANREDE"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("Anrede")) Then Neues_Rec.Anrede = Result.Reader("Anrede").ToString()
                                Case "GRUSS"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("Gruss")) Then Neues_Rec.Gruss = Result.Reader("Gruss").ToString()
                                Case "TSTAMP"
                                    If Not Result.Reader.IsDBNull(Result.Reader.GetOrdinal("TStamp")) Then Neues_Rec.TStamp = Result.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each record remembers the Database it came from.
                    Neues_Rec.Database = Datenbank
                    Output.Add(Neues_Rec)
                Loop
            End If
        End Using
        Return Output
    End Function

    ''' <summary>
    ''' Inserts only when no row with this Nummer exists and AnlegenWennNeu is True, taking a
    ''' counter value first if Nummer is -1. Otherwise it updates by Nummer.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim Result As Boolean
        Dim anlegen As Boolean = altatec.Database.MySql.existsRecord("anredeasp", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty
        If anlegen = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                Dim myZähler As Database.Database = If(Datenbank, New Database.Database())
                Nummer = myZähler.ZählerID("anredeasp")
            End If

            ' User, Anrede and Gruss are escaped and quoted, while the numbers are concatenated
            ' directly. TStamp is not written here.
            sql = "INSERT INTO anredeasp(" & "Nummer" & ", " & "ASPNummer" & ", " & "User" & ", " & "Anrede" & ", " & "Gruss" & ") VALUES (" & Nummer & ", " & ASPNummer & ", '" & SqlText(User) & "', '" & SqlText(Anrede) & "', '" & SqlText(Gruss) & "');"

        Else
            ' Nummer is both set and used as the key, so it keeps its value.
            sql = "UPDATE anredeasp SET " & "Nummer" & " = " & Nummer & ", " & "ASPNummer" & " = " & ASPNummer & ", " & "User" & " = '" & SqlText(User) & "', " & "Anrede" & " = '" & SqlText(Anrede) & "', " & "Gruss" & " = '" & SqlText(Gruss) & "' WHERE " & "Nummer" & " = " & Nummer & ";"

        End If
        Result = altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
        Return Result
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes by Nummer only, which is -1 for a record that was never saved.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM anredeasp WHERE " & "Nummer" & " = " & Me.Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string before escaping, so a missing text is stored as ''.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class
