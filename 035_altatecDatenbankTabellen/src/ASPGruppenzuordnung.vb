Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports altatec.Database
Imports System.Windows
Imports MySql.Data.MySqlClient

''' <summary>
''' Row object for aspgruppenzuordnung, built on the same pattern: setters that notify, reading by
''' column list, and writes and deletes keyed on Nummer.
''' </summary>
Public Class aspgruppenzuordnung
    Inherits MVVM.EntitieBase

    ''' <summary>
    ''' -1 means no key has been assigned yet; Update draws a counter value for it before inserting.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _ASPNummer As Int64
    Private _Gruppe As String
    Private _TStamp As DateTime

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the fields directly, so no change notifications are raised.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal aspnummer As Int64, ByVal gruppe As String, ByVal tstamp As DateTime)
        _Nummer = nummer
        _ASPNummer = aspnummer
        _Gruppe = gruppe
        _TStamp = tstamp
    End Sub

    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(Value As Int64)
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ASPNummer() As Int64
        Get
            Return _ASPNummer
        End Get
        Set(Value As Int64)
            _ASPNummer = Value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    Public Property Gruppe() As String
        Get
            Return _Gruppe
        End Get
        Set(Value As String)
            _Gruppe = Value
            NotifyPropertyChanged("Gruppe")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Returns one new object per row, each tagged with Datenbank. sFelder is "*" or a
    ''' comma-separated column list and must not be Nothing. An empty or Nothing WhereBediengung
    ''' gives an unfiltered query, and no rows yields an empty collection.
    ''' </summary>
    Public Function Getaspgruppenzuordnung(ByVal sFelder As String, WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of aspgruppenzuordnung)

        Dim liste As New ObservableCollection(Of aspgruppenzuordnung)
        Init(Nothing)
        Dim sSQL As String = String.Empty

        ' "aspgruppenzuordnung.Gruppe, TStamp" becomes "GRUPPE" and " TSTAMP" before trimming. The
        ' executed SQL keeps sFelder unchanged.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("ASPGRUPPENZUORDNUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM aspgruppenzuordnung;"
            Else
                sSQL = String.Format("SELECT * FROM aspgruppenzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM aspgruppenzuordnung;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM aspgruppenzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        ' This is the statement that actually runs, and "*" passes straight into it.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM aspgruppenzuordnung;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM aspgruppenzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Daten = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If Daten.Reader.HasRows = True Then
                While Daten.Reader.Read()
                    Dim _aspgruppenzuordnung As New aspgruppenzuordnung
                    ' Positions 0 to 3 are null-checked while values are read by name. The table's
                    ' column order must therefore be Nummer, ASPNummer, Gruppe, TStamp for the
                    ' checks to line up.
                    If sFelder = "*" Then
                        If Daten.Reader.IsDBNull(0) = False Then
                            _aspgruppenzuordnung.Nummer = Daten.Reader.Item("Nummer")
                        End If
                        If Daten.Reader.IsDBNull(1) = False Then
                            _aspgruppenzuordnung.ASPNummer = Daten.Reader.Item("ASPNummer")
                        End If
                        If Daten.Reader.IsDBNull(2) = False Then
                            _aspgruppenzuordnung.Gruppe = Daten.Reader.Item("Gruppe").ToString()
                        End If
                        If Daten.Reader.IsDBNull(3) = False Then
                            _aspgruppenzuordnung.TStamp = Daten.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Requested names not listed here are ignored, and a matched name must be
                        ' present in the result set for GetOrdinal.
                        For Each FeldName In Felder
                            FeldName = FeldName.Trim
                            Select Case FeldName
                                Case "NUMMER"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Nummer")) = False Then
                                        _aspgruppenzuordnung.Nummer = Daten.Reader.Item("Nummer")
                                    End If
                                Case "ASPNUMMER"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("ASPNummer")) = False Then
                                        _aspgruppenzuordnung.ASPNummer = Daten.Reader.Item("ASPNummer")
                                    End If
                                Case "GRUPPE"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Gruppe")) = False Then
                                        _aspgruppenzuordnung.Gruppe = Daten.Reader.Item("Gruppe").ToString()
                                    End If
                                Case "TSTAMP"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("TStamp")) = False Then
                                        _aspgruppenzuordnung.TStamp = Daten.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    _aspgruppenzuordnung.Database = Datenbank

                    liste.Add(_aspgruppenzuordnung)
                End While
            End If
        End Using

        Return liste
    End Function

    ''' <summary>
    ''' Escapes for single-quoted MySQL text, and Nothing is written as ''.
    ''' </summary>
    Private Shared Function SqlWert(ByVal Wert As String) As String
        Return MySqlHelper.EscapeString(If(Wert, String.Empty))
    End Function

    ''' <summary>
    ''' Runs an INSERT when no row with the current Nummer exists and AnlegenWennNeu is True;
    ''' otherwise it runs an UPDATE by Nummer. TStamp is written by neither statement.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        Dim result As Boolean = False
        Dim VorhandenBisher As Boolean = altatec.Database.MySql.existsRecord("aspgruppenzuordnung", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        If VorhandenBisher = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' Only the counter lookup uses the fallback Database; the statement still runs on
                ' Datenbank.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("aspgruppenzuordnung")
            End If
            SQL = "INSERT INTO aspgruppenzuordnung(Nummer, ASPNummer, Gruppe) VALUES (" & Nummer & ", " & ASPNummer & ", '" & SqlWert(Gruppe) & "');"
        Else
            SQL = "UPDATE aspgruppenzuordnung SET Nummer = " & Nummer & ", ASPNummer = " & ASPNummer & ", Gruppe = '" & SqlWert(Gruppe) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' A numeric helper result of 0 gives False, and any nonzero value gives True.
        result = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

        Return result
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean

        ' Uses Nummer as it stands, so an object that was never saved still carries -1 here.
        Dim SQL As String = "DELETE FROM aspgruppenzuordnung WHERE Nummer = " & Nummer

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function
End Class
