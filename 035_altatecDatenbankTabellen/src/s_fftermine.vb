#Region "Imports"
Imports System.Data
Imports System.Collections.ObjectModel
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports altatec.Database
Imports altatec.MVVM
#End Region

''' <summary>
''' Klasse für die Tabelle/Entität 's_fftermine'.
''' </summary>
Public Class s_fftermine
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Holds the key; -1 marks a record without an ID, and Update replaces -1 with a value from
    ''' ZählerID before inserting.
    ''' </summary>
    Private _ID As Int64 = -1
    ''' <summary>
    ''' Every setter in this class stores the value and then raises NotifyPropertyChanged with the
    ''' property's own name, so bindings also see the assignments Gets_fftermine makes while filling
    ''' a record.
    ''' </summary>
    Public Property ID As Int64
        Set(ByVal value As Int64)
            _ID = value
            NotifyPropertyChanged("ID")
        End Set
        Get
            Return _ID
        End Get
    End Property

    Private _bundesland As String
    Public Property bundesland As String
        Set(ByVal value As String)
            _bundesland = value
            NotifyPropertyChanged("bundesland")
        End Set
        Get
            Return _bundesland
        End Get
    End Property

    Private _jahr As String
    Public Property jahr As String
        Set(ByVal value As String)
            _jahr = value
            NotifyPropertyChanged("jahr")
        End Set
        Get
            Return _jahr
        End Get
    End Property

    Private _beschreibung As String
    Public Property beschreibung As String
        Set(ByVal value As String)
            _beschreibung = value
            NotifyPropertyChanged("beschreibung")
        End Set
        Get
            Return _beschreibung
        End Get
    End Property

    Private _datum As Date
    Public Property datum As Date
        Set(ByVal value As Date)
            _datum = value
            NotifyPropertyChanged("datum")
        End Set
        Get
            Return _datum
        End Get
    End Property

    Private _typ As Int32
    Public Property typ As Int32
        Set(ByVal value As Int32)
            _typ = value
            NotifyPropertyChanged("typ")
        End Set
        Get
            Return _typ
        End Get
    End Property

    ''' <summary>
    ''' TStamp is filled by Gets_fftermine, but neither statement built in Update writes it.
    ''' </summary>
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
    ''' Leaves ID at -1, the strings at Nothing, datum and TStamp at Date.MinValue and typ at 0;
    ''' Gets_fftermine starts each row from this state.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Instanz einen Datensatzes.
    ''' </summary>
    Public Sub New(
                    ByVal id As Int64,
                    ByVal bundesland As String,
                    ByVal jahr As String,
                    ByVal beschreibung As String,
                    ByVal datum As Date,
                    ByVal typ As Int32,
                    ByVal tstamp As Date
                  )
        ' Assigns the backing fields directly, so building a record this way raises no change
        ' notifications.
        _ID = id
        _bundesland = bundesland
        _jahr = jahr
        _beschreibung = beschreibung
        _datum = datum
        _typ = typ
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Vom Tabellenname ausgehend alle Einträge in ein Objekt einlesen.
    ''' </summary>
    ''' <param name="sFelder">Die gewünschte Feldnamen, Komma getrennt.<br></br>* - alle Felder.</param>
    ''' <param name="WhereBediengung">Where Bedingung ohne "where", leer für alle Datensätze.</param>
    ''' <param name="Datenbank">altatec.Database.Database Object.</param>
    ''' <returns>Liste mit Objekten.</returns>
    Public Function Gets_fftermine(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of s_fftermine)
        ' This collection is returned even when the query yields no rows, so callers get an empty
        ' collection rather than Nothing.
        Dim ors_s_fftermine As New ObservableCollection(Of s_fftermine)
        altatecClient.Init()

        Dim SQL As String = String.Empty
        ' Upper-cases the field list and strips the table prefix so entries can match the
        ' upper-case Case labels below; for example "s_fftermine.ID, Jahr" becomes "ID" and "
        ' JAHR", and the later Trim removes the space.
        Dim SelFelder As String() = Split(sFelder.ToUpper.Replace("s_fftermine.".ToUpper, ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM s_fftermine;"
            Else
                SQL = $"SELECT * FROM s_fftermine WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = $"SELECT {sFelder} FROM s_fftermine;"
            Else
                SQL = $"SELECT {sFelder} FROM s_fftermine WHERE {WhereBediengung}; "
            End If
        End If
        ' Builds the statement passed to GetContainer: sFelder goes in verbatim as the column list
        ' and WhereBediengung verbatim after WHERE, so both must be valid SQL for this table; "*"
        ' with an empty condition gives SELECT * FROM s_fftermine;.
        If WhereBediengung = String.Empty Then
            SQL = $"SELECT {sFelder} FROM s_fftermine;"
        Else
            SQL = $"SELECT {sFelder} FROM s_fftermine WHERE {WhereBediengung}; "
        End If

        Using tmpcon = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If tmpcon.Reader.HasRows = True Then
                While tmpcon.Reader.Read = True
                    Dim Satz As New s_fftermine
                    ' Only the exact string "*" takes the positional branch; any other value, even
                    ' one naming all seven columns, is read field by field.
                    If sFelder = "*" Then

                        ' Null checks use ordinals 0 to 6 while values are read by name, so this
                        ' branch relies on the column order ID, bundesland, jahr, beschreibung,
                        ' datum, typ, TStamp; NULL columns keep the defaults of the empty
                        ' constructor.
                        If tmpcon.Reader.IsDBNull(0) = False Then Satz.ID = CType(tmpcon.Reader("ID"), Int64)
                        If tmpcon.Reader.IsDBNull(1) = False Then Satz.bundesland = tmpcon.Reader("bundesland").ToString
                        If tmpcon.Reader.IsDBNull(2) = False Then Satz.jahr = tmpcon.Reader("jahr").ToString
                        If tmpcon.Reader.IsDBNull(3) = False Then Satz.beschreibung = tmpcon.Reader("beschreibung").ToString
                        If tmpcon.Reader.IsDBNull(4) = False Then Satz.datum = tmpcon.Reader.GetDateTime("datum")
                        If tmpcon.Reader.IsDBNull(5) = False Then Satz.typ = CType(tmpcon.Reader("typ"), Int32)
                        If tmpcon.Reader.IsDBNull(6) = False Then Satz.TStamp = tmpcon.Reader.GetDateTime("TStamp")

                    Else

                        ' Names that match no Case label are skipped, and fields not listed keep
                        ' their defaults, so a query for "jahr" alone returns records whose ID is
                        ' still -1.
                        For Each Feld As String In SelFelder
                            Select Case Feld.Trim
                                Case "ID"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("ID")) = False Then Satz.ID = CType(tmpcon.Reader("ID"), Int64)
                                Case "BUNDESLAND"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("bundesland")) = False Then Satz.bundesland = tmpcon.Reader("bundesland").ToString
                                Case "JAHR"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("jahr")) = False Then Satz.jahr = tmpcon.Reader("jahr").ToString
                                Case "BESCHREIBUNG"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("beschreibung")) = False Then Satz.beschreibung = tmpcon.Reader("beschreibung").ToString
                                Case "DATUM"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("datum")) = False Then Satz.datum = tmpcon.Reader.GetDateTime("datum")
                                Case "TYP"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("typ")) = False Then Satz.typ = CType(tmpcon.Reader("typ"), Int32)
                                Case "TSTAMP"
                                    If tmpcon.Reader.IsDBNull(tmpcon.Reader.GetOrdinal("TStamp")) = False Then Satz.TStamp = tmpcon.Reader.GetDateTime("TStamp")
                            End Select
                        Next

                    End If

                    ' Each record keeps the Database object it was loaded with.
                    Satz.Database = Datenbank
                    ors_s_fftermine.Add(Satz)
                End While
            End If
        End Using
        Return ors_s_fftermine
    End Function

    ''' <summary>
    ''' Inserts only when no row with this ID exists and AnlegenWennNeu is True; otherwise it issues
    ''' an UPDATE keyed by ID, which changes no row when the record is absent. The ExecuteNonQuery
    ''' result goes through Convert.ToBoolean, so a numeric 0 gives False and any other number True.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The ID is narrowed to Int32 for the lookup; an ID above 2147483647 makes CType throw an
        ' OverflowException before any SQL runs.
        Dim b_exists As Boolean = altatec.Database.MySql.existsRecord("s_fftermine", "ID", CType(ID, Int32), Datenbank)

        Dim SQL As String = String.Empty

        If b_exists = False And AnlegenWennNeu = True Then

            ' When Datenbank is Nothing, a new Database instance supplies the ID.
            If ID = -1 Then ID = If(Datenbank, New altatec.Database.Database()).ZählerID("s_fftermine")

            ' Strings are escaped with MySqlHelper.EscapeString, with Nothing written as an empty
            ' string; datum is formatted by SqlDatum and quoted.
            SQL = "INSERT INTO s_fftermine(ID, bundesland, jahr, beschreibung, datum, typ) VALUES (" & ID & ", '" & MySqlHelper.EscapeString(If(bundesland, String.Empty)) & "', '" & MySqlHelper.EscapeString(If(jahr, String.Empty)) & "', '" & MySqlHelper.EscapeString(If(beschreibung, String.Empty)) & "', '" & SqlDatum(datum) & "', " & typ & ");"

        Else

            ' ID appears both in SET and in WHERE with the same value, so this statement cannot
            ' move a record to another ID.
            SQL = "UPDATE s_fftermine SET ID = " & ID & ", bundesland = '" & MySqlHelper.EscapeString(If(bundesland, String.Empty)) & "', jahr = '" & MySqlHelper.EscapeString(If(jahr, String.Empty)) & "', beschreibung = '" & MySqlHelper.EscapeString(If(beschreibung, String.Empty)) & "', datum = '" & SqlDatum(datum) & "', typ = " & typ & " WHERE ID = " & ID & ";"

        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row whose ID equals the current value; a record still at -1 matches only a
        ' row stored with ID -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_fftermine WHERE ID = " & ID, Datenbank))
    End Function
End Class
