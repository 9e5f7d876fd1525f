Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient


''' <summary>
''' Repräsentiert einen Datensatz der Tabelle msnzuordnung.
''' </summary>
Public Class msnzuordnung
Inherits altatec.MVVM.EntitieBase


    ''' <summary>
    ''' The field starts at -1, which Update reads as "no number yet". An object keeps this value
    ''' when it is created without arguments, or when it is read without a non-null Nummer column.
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


    Private _MSN As String
    Public Property MSN() As String
        Get
            Return Me._MSN
        End Get
        Set(ByVal value As String)
            Me._MSN = value
            NotifyPropertyChanged("MSN")
        End Set
    End Property


    Private _MSNEMISNummer As Long
    Public Property MSNEMISNummer() As Long
        Get
            Return Me._MSNEMISNummer
        End Get
        Set(ByVal value As Long)
            Me._MSNEMISNummer = value
            NotifyPropertyChanged("MSNEMISNummer")
        End Set
    End Property


    Private _MSNName As String
    Public Property MSNName() As String
        Get
            Return Me._MSNName
        End Get
        Set(ByVal value As String)
            Me._MSNName = value
            NotifyPropertyChanged("MSNName")
        End Set
    End Property


    Private _Computer As String
    Public Property Computer() As String
        Get
            Return Me._Computer
        End Get
        Set(ByVal value As String)
            Me._Computer = value
            NotifyPropertyChanged("Computer")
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
    ''' The constructor fills the backing fields without going through the properties, so no change
    ''' notification is raised during construction.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal msn As String, ByVal msnemisnummer As Long, ByVal msnname As String, ByVal computer As String, ByVal tstamp As Date)
        Me._Nummer = nummer
        Me._MSN = msn
        Me._MSNEMISNummer = msnemisnummer
        Me._MSNName = msnname
        Me._Computer = computer
        Me._TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Queries msnzuordnung and maps each row to a new msnzuordnung; with no matching rows, the
    ''' collection comes back empty. sFelder selects either all columns ("*") or a comma-separated
    ''' list. WhereBediengung is placed unchanged after WHERE, and String.Empty leaves the statement
    ''' without a WHERE clause.
    ''' </summary>
    Public Function Getmsnzuordnung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of msnzuordnung)

        Dim daten As New ObservableCollection(Of msnzuordnung)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' The column list used for mapping is upper-cased, stripped of the "MSNZUORDNUNG." prefix
        ' and split at commas. For example, "msnzuordnung.MSN, MSNName" becomes "MSN" and "
        ' MSNNAME", and the Trim below matches the second entry as "MSNNAME".
        Dim aFelder() As String = Strings.Split(sFelder.ToUpper.Replace("MSNZUORDNUNG.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM msnzuordnung;"
            Else
                sSQL = String.Format("SELECT * FROM msnzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM msnzuordnung;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM msnzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The statement is assembled again here and replaces the one above. With "*" both give the
        ' same text, so only this assignment decides what is executed.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM msnzuordnung;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM msnzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Disposing the container at End Using releases the reader, whether the loop finishes or
        ' throws.
        Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            ' If the query returns no rows, the While loop is skipped and the empty collection is
            ' returned.
            If DB.Reader.HasRows Then
                While DB.Reader.Read
                    Dim zeile As New msnzuordnung
                    ' Null checks use positions 0 to 5 while values are read by name. This relies
                    ' on the columns arriving in the order Nummer, MSN, MSNEMISNummer, MSNName,
                    ' Computer, TStamp.
                    If sFelder = "*" Then
                        If DB.Reader.IsDBNull(0) = False Then zeile.Nummer = CLng(DB.Reader.Item("Nummer"))
                        If DB.Reader.IsDBNull(1) = False Then zeile.MSN = DB.Reader.Item("MSN").ToString
                        If DB.Reader.IsDBNull(2) = False Then zeile.MSNEMISNummer = CLng(DB.Reader.Item("MSNEMISNummer"))
                        If DB.Reader.IsDBNull(3) = False Then zeile.MSNName = DB.Reader.Item("MSNName").ToString
                        If DB.Reader.IsDBNull(4) = False Then zeile.Computer = DB.Reader.Item("Computer").ToString
                        If DB.Reader.IsDBNull(5) = False Then zeile.TStamp = DB.Reader.GetDateTime("TStamp")
                    Else
                        ' Each requested name that matches a case is located with GetOrdinal;
                        ' unknown names fall through every case. Properties not requested keep
                        ' their defaults, with Nummer at -1 and the strings at Nothing.
                        For Each sFeld As String In aFelder
                            Select Case sFeld.Trim

                                Case "NUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) = False Then zeile.Nummer = CLng(DB.Reader.Item("Nummer"))

                                Case "MSN"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("MSN")) = False Then zeile.MSN = DB.Reader.Item("MSN").ToString

                                Case "MSNEMISNUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("MSNEMISNummer")) = False Then zeile.MSNEMISNummer = CLng(DB.Reader.Item("MSNEMISNummer"))

                                Case "MSNNAME"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("MSNName")) = False Then zeile.MSNName = DB.Reader.Item("MSNName").ToString

                                Case "COMPUTER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Computer")) = False Then zeile.Computer = DB.Reader.Item("Computer").ToString

                                Case "TSTAMP"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) = False Then zeile.TStamp = DB.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Stores the Datenbank used for reading on every row before the row is added.
                    zeile.Database = Datenbank
                    daten.Add(zeile)
                End While
            End If
        End Using

        Return daten
    End Function

    ''' <summary>
    ''' Saves Nummer, MSN, MSNEMISNummer, MSNName and Computer; TStamp is not included in either
    ''' statement. The Boolean result comes straight from ExecuteNonQuery.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The variable named insert is True when the record already exists. In that case the code
        ' takes the UPDATE branch.
        Dim insert As Boolean = altatec.Database.MySql.existsRecord("msnzuordnung", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' A record that does not exist is inserted only if AnlegenWennNeu is True. Otherwise an
        ' UPDATE is issued that affects no row.
        If insert = False And AnlegenWennNeu = True Then 'insert
            ' A Nummer of -1 is replaced by ZählerID("msnzuordnung"), called on Datenbank or, when
            ' that is Nothing, on a new Database object.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("msnzuordnung")
            ' Each of the three string columns is escaped with MySqlHelper.EscapeString and
            ' quoted, with Nothing turned into an empty string. MSNEMISNummer is written unquoted
            ' as a number.
            sSQL = "INSERT INTO msnzuordnung(Nummer, MSN, MSNEMISNummer, MSNName, Computer) VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(MSN, String.Empty)) & "', " & MSNEMISNummer & ", '" & MySqlHelper.EscapeString(If(MSNName, String.Empty)) & "', '" & MySqlHelper.EscapeString(If(Computer, String.Empty)) & "');"
        Else 'update
            ' Nummer appears both in SET and in WHERE with the same value, so the row's key is
            ' left unchanged.
            sSQL = "UPDATE msnzuordnung SET Nummer = " & Nummer & _
                        ", MSN = '" & MySqlHelper.EscapeString(If(MSN, String.Empty)) & _
                        "', MSNEMISNummer = " & MSNEMISNummer & _
                        ", MSNName = '" & MySqlHelper.EscapeString(If(MSNName, String.Empty)) & _
                        "', Computer = '" & MySqlHelper.EscapeString(If(Computer, String.Empty)) & _
                    "' WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)
    End Function
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean

        ' Removes the row whose Nummer equals this object's Nummer. An object that was never saved
        ' still has -1 here.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM msnzuordnung WHERE Nummer = " & Nummer, Datenbank)

    End Function

End Class
