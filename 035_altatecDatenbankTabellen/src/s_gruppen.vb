#Region "Imports"
Imports System.Data
Imports System.Collections.ObjectModel
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports altatec.Database
Imports altatec.MVVM
#End Region

''' <summary>
''' Klasse für die Tabelle/Entität 's_gruppen'.
''' </summary>
Public Class s_gruppen
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks a group without a Nummer; Update replaces it with a value from ZählerID before
    ''' inserting.
    ''' </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' Each setter stores the value and raises NotifyPropertyChanged with its own name; the
    ''' parameterized constructor writes the fields directly and raises none.
    ''' </summary>
    Public Property Nummer As Int64
        Set(ByVal value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get
    End Property

    Private _Gruppe As String
    Public Property Gruppe As String
        Set(ByVal value As String)
            _Gruppe = value
            NotifyPropertyChanged("Gruppe")
        End Set
        Get
            Return _Gruppe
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
    ''' Leaves Nummer at -1, Gruppe at Nothing and TStamp at Date.MinValue; Gets_gruppen fills each
    ''' row starting from this state.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Instanz einen Datensatzes.
    ''' </summary>
    Public Sub New(
                    ByVal nummer As Int64,
                    ByVal gruppe As String,
                    ByVal tstamp As Date
                  )
        _Nummer = nummer
        _Gruppe = gruppe
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Vom Tabellenname ausgehend alle Einträge in ein Objekt einlesen.
    ''' </summary>
    ''' <param name="sFelder">Die gewünschte Feldnamen, Komma getrennt.<br></br>* - alle Felder.</param>
    ''' <param name="WhereBediengung">Where Bedingung ohne "where", leer für alle Datensätze.</param>
    ''' <param name="Datenbank">altatec.Database.Database Object.</param>
    ''' <returns>Liste mit Objekten.</returns>
    Public Function Gets_gruppen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of s_gruppen)
        Dim ors_s_gruppen As New ObservableCollection(Of s_gruppen)
        altatecClient.Init()

        Dim SQL As String = String.Empty
        ' Upper-cases the list and removes the "S_GRUPPEN." prefix, so "s_gruppen.Gruppe,nummer"
        ' becomes "GRUPPE" and "NUMMER" for the Case labels.
        Dim SelFelder As String() = Split(sFelder.ToUpper.Replace("s_gruppen.".ToUpper, ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM s_gruppen;"
            Else
                SQL = $"SELECT * FROM s_gruppen WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = $"SELECT {sFelder} FROM s_gruppen;"
            Else
                SQL = $"SELECT {sFelder} FROM s_gruppen WHERE {WhereBediengung}; "
            End If
        End If
        ' sFelder and WhereBediengung are inserted verbatim into the statement passed to
        ' GetContainer, so both must be valid SQL for this table.
        If WhereBediengung = String.Empty Then
            SQL = $"SELECT {sFelder} FROM s_gruppen;"
        Else
            SQL = $"SELECT {sFelder} FROM s_gruppen WHERE {WhereBediengung}; "
        End If

        Using tmpcon = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If tmpcon.Reader.HasRows = True Then
                While tmpcon.Reader.Read = True
                    Dim Satz As New s_gruppen
                    If sFelder = "*" Then

                        ' Null checks use ordinals while values are read by name, so this relies
                        ' on the column order Nummer, Gruppe, TStamp; NULL columns keep their
                        ' defaults.
                        If tmpcon.Reader.IsDBNull(0) = False Then Satz.Nummer = CType(tmpcon.Reader("Nummer"), Int64)
                        If tmpcon.Reader.IsDBNull(1) = False Then Satz.Gruppe = tmpcon.Reader("Gruppe").ToString
                        If tmpcon.Reader.IsDBNull(2) = False Then Satz.TStamp = tmpcon.Reader.GetDateTime("TStamp")

                    Else

                        ' Unknown names are skipped and unlisted fields keep their defaults, e.g.
                        ' selecting only Gruppe leaves Nummer at -1.
                        For Each Feld As String In SelFelder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Nummer")) = False Then Satz.Nummer = CType(tmpcon.Reader("Nummer"), Int64)
                                Case "GRUPPE"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("Gruppe")) = False Then Satz.Gruppe = tmpcon.Reader("Gruppe").ToString
                                Case "TSTAMP"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("TStamp")) = False Then Satz.TStamp = tmpcon.Reader.GetDateTime("TStamp")
                            End Select
                        Next

                    End If

                    Satz.Database = Datenbank
                    ors_s_gruppen.Add(Satz)
                End While
            End If
        End Using
        Return ors_s_gruppen
    End Function

    ''' <summary>
    ''' Inserts when no row has this Nummer and AnlegenWennNeu is True, otherwise updates by Nummer;
    ''' the ExecuteNonQuery result becomes the Boolean through Convert.ToBoolean.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is narrowed to Int32 here; values above 2147483647 throw an OverflowException
        ' before any SQL runs.
        Dim b_exists As Boolean = altatec.Database.MySql.existsRecord("s_gruppen", "Nummer", CType(Nummer, Int32), Datenbank)

        Dim SQL As String = String.Empty

        If b_exists = False And AnlegenWennNeu = True Then

            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_gruppen")

            ' Gruppe is escaped and Nothing is written as an empty string; TStamp is not among the
            ' inserted columns.
            SQL = "INSERT INTO s_gruppen(Nummer, Gruppe) VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(Gruppe, String.Empty)) & "');"

        Else

            SQL = "UPDATE s_gruppen SET Nummer = " & Nummer & ", Gruppe = '" & MySqlHelper.EscapeString(If(Gruppe, String.Empty)) & "' WHERE Nummer = " & Nummer & ";"

        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes the row whose Nummer equals the current value; an unsaved record at -1 matches
        ' only a row stored with Nummer -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_gruppen WHERE Nummer = " & Nummer, Datenbank))
    End Function
End Class
