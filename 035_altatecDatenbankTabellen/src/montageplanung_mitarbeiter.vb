Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient


''' <summary>
''' Repräsentiert einen Datensatz der Tabelle montageplanung_mitarbeiter.
''' </summary>
Public Class montageplanung_mitarbeiter
Inherits altatec.MVVM.EntitieBase


    ''' <summary>
    ''' The field starts at -1 so that Update can recognise an object without a number. An object
    ''' built with the parameterless constructor keeps -1, and so does a row read by
    ''' Getmontageplanung_mitarbeiter when Nummer is null or was not selected.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    Private _User As String
    Public Property User() As String
        Get
            Return Me._User
        End Get
        Set(ByVal value As String)
            Me._User = value
            NotifyPropertyChanged("User")
        End Set
    End Property


    Private _MontageTermin As Long
    Public Property MontageTermin() As Long
        Get
            Return Me._MontageTermin
        End Get
        Set(ByVal value As Long)
            Me._MontageTermin = value
            NotifyPropertyChanged("MontageTermin")
        End Set
    End Property


    Private _CheckJN As Integer
    Public Property CheckJN() As Integer
        Get
            Return Me._CheckJN
        End Get
        Set(ByVal value As Integer)
            Me._CheckJN = value
            NotifyPropertyChanged("CheckJN")
        End Set
    End Property


    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As Date)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    Public Sub New()

    End Sub
    ''' <summary>
    ''' The constructor assigns the backing fields directly, so it raises no NotifyPropertyChanged
    ''' event while the object is being built.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal user As String, ByVal montagetermin As Long, ByVal checkjn As Integer, ByVal tstamp As Date)
        Me._Nummer = nummer
        Me._User = user
        Me._MontageTermin = montagetermin
        Me._CheckJN = checkjn
        Me._TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Runs a SELECT on montageplanung_mitarbeiter and turns each result row into a new object.
    ''' When nothing matches, it returns an empty collection. sFelder is either "*" or a
    ''' comma-separated column list. WhereBediengung is inserted verbatim after WHERE, and
    ''' String.Empty means no filter.
    ''' </summary>
    Public Function Getmontageplanung_mitarbeiter(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of montageplanung_mitarbeiter)

        Dim daten As New ObservableCollection(Of montageplanung_mitarbeiter)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' Prepares the column list for matching below: it is upper-cased, the table prefix is
        ' removed and it is split at commas. For example, "Nummer,
        ' montageplanung_mitarbeiter.User" gives "NUMMER" and " USER", and Trim later turns the
        ' second into "USER".
        Dim aFelder() As String = Strings.Split(sFelder.ToUpper.Replace("MONTAGEPLANUNG_MITARBEITER.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM montageplanung_mitarbeiter;"
            Else
                sSQL = String.Format("SELECT * FROM montageplanung_mitarbeiter WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM montageplanung_mitarbeiter;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM montageplanung_mitarbeiter WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Builds the statement again from sFelder and WhereBediengung alone. For sFelder "*" this
        ' gives the same text as the branch above, so the statement executed is always the one
        ' built here.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM montageplanung_mitarbeiter;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM montageplanung_mitarbeiter WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, once every row has been
        ' read or an exception leaves the block.
        Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            If DB.Reader.HasRows Then
                While DB.Reader.Read
                    Dim zeile As New montageplanung_mitarbeiter
                    ' Tests for null by position 0 to 4 but reads the values by name. This branch
                    ' therefore expects the table's columns in the order Nummer, User,
                    ' MontageTermin, CheckJN, TStamp.
                    If sFelder = "*" Then
                        If DB.Reader.IsDBNull(0) = False Then zeile.Nummer = CLng(DB.Reader.Item("Nummer"))
                        If DB.Reader.IsDBNull(1) = False Then zeile.User = DB.Reader.Item("User").ToString
                        If DB.Reader.IsDBNull(2) = False Then zeile.MontageTermin = CLng(DB.Reader.Item("MontageTermin"))
                        If DB.Reader.IsDBNull(3) = False Then zeile.CheckJN = CInt(DB.Reader.Item("CheckJN"))
                        If DB.Reader.IsDBNull(4) = False Then zeile.TStamp = DB.Reader.GetDateTime("TStamp")
                    Else
                        ' Only names in aFelder that match a case are copied, and other names are
                        ' skipped without notice. Properties that are not listed keep their
                        ' defaults, so Nummer stays -1.
                        For Each sFeld As String In aFelder
                            Select Case sFeld.Trim

                                Case "NUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) = False Then zeile.Nummer = CLng(DB.Reader.Item("Nummer"))

                                Case "USER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("User")) = False Then zeile.User = DB.Reader.Item("User").ToString

                                Case "MONTAGETERMIN"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("MontageTermin")) = False Then zeile.MontageTermin = CLng(DB.Reader.Item("MontageTermin"))

                                Case "CHECKJN"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("CheckJN")) = False Then zeile.CheckJN = CInt(DB.Reader.Item("CheckJN"))

                                Case "TSTAMP"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) = False Then zeile.TStamp = DB.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Each loaded row keeps the Datenbank it was read from.
                    zeile.Database = Datenbank
                    daten.Add(zeile)
                End While
            End If
        End Using

        Return daten
    End Function

    ''' <summary>
    ''' Writes Nummer, User, MontageTermin and CheckJN back to the table; TStamp is never sent. The
    ''' function returns whatever ExecuteNonQuery reports.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' Despite its name, insert is True when a row with this Nummer already exists.
        Dim insert As Boolean = altatec.Database.MySql.existsRecord("montageplanung_mitarbeiter", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' The INSERT runs only when the row is missing and AnlegenWennNeu is True. A missing row
        ' with AnlegenWennNeu False goes to the UPDATE branch, whose WHERE then matches no row.
        If insert = False And AnlegenWennNeu = True Then 'insert
            ' A Nummer of -1 is replaced by a value from ZählerID for this table. When Datenbank
            ' is Nothing, a new Database object is used for this. Setting the new value also
            ' raises NotifyPropertyChanged.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("montageplanung_mitarbeiter")
            ' User is passed through MySqlHelper.EscapeString, and Nothing becomes an empty
            ' string. MontageTermin and CheckJN are concatenated as plain numbers.
            sSQL = "INSERT INTO montageplanung_mitarbeiter(Nummer, User, MontageTermin, CheckJN) VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(User, String.Empty)) & "', " & MontageTermin & ", " & CheckJN & ");"
        Else 'update
            sSQL = "UPDATE montageplanung_mitarbeiter SET Nummer = " & Nummer & _
                        ", User = '" & MySqlHelper.EscapeString(If(User, String.Empty)) & _
                        "', MontageTermin = " & MontageTermin & _
                        ", CheckJN = " & CheckJN & _
                    " WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)
    End Function
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean

        ' Deletes by the current Nummer; for an object still at -1, the statement targets Nummer =
        ' -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM montageplanung_mitarbeiter WHERE Nummer = " & Nummer, Datenbank)

    End Function

End Class
