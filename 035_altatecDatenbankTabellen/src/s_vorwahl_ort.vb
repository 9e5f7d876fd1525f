Option Explicit On
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM
Imports MySql.Data.MySqlClient


Public Class s_vorwahl_ort
    Inherits EntitieBase

    'Feldeigenschaften
    Private _Nummer As Int64 = -1
    Private _Vorwahl As String
    Private _Ort As String
    ''' <summary>
    ''' Only the read path fills this field; neither the INSERT nor the UPDATE built in Update
    ''' writes TStamp.
    ''' </summary>
    Private _TStamp As DateTime

    'Gets und Sets
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            ' Each setter stores the value first and then passes its own property name to
            ' NotifyPropertyChanged.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Vorwahl() As String
        Get
            Return _Vorwahl
        End Get
        Set(value As String)
            _Vorwahl = value
            NotifyPropertyChanged("Vorwahl")
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    'Konstruktor
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so building a loaded record raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(nummer As Int64, vorwahl As String, ort As String, tstamp As DateTime)
        _Nummer = nummer
        _Vorwahl = vorwahl
        _Ort = ort
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Runs one SELECT against Datenbank, turns each row into a new s_vorwahl_ort and returns them
    ''' in reader order; with no rows the result is an empty collection. No state of the calling
    ''' instance is used.
    ''' </summary>
    Public Function Gets_vorwahl_ort(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of s_vorwahl_ort)

        Dim _s_vorwahl_ort As New ObservableCollection(Of s_vorwahl_ort)
        Dim SQL As String
        Dim Felder() As String

        altatecClient.Init(Nothing)

        SQL = String.Empty

        ' Upper-cases the list and strips the table prefix, so "s_vorwahl_ort.Ort, Nummer" becomes
        ' {"ORT", " NUMMER"}; the leading blank is removed later by Trim in the Select Case.
        Felder = Split(sFelder.ToUpper.Replace("S_VORWAHL_ORT.", ""), ",")

        If sFelder = "*" Then 'Alle Felder
            If WhereBediengung = String.Empty Then 'Ohne where
                SQL = "SELECT * FROM s_vorwahl_ort;"
            Else  'Mit where
                SQL = String.Format("SELECT * FROM s_vorwahl_ort WHERE {0}; ", WhereBediengung)
            End If
        Else 'Nur bestimmte Felder
            If WhereBediengung = String.Empty Then 'Ohne where
                SQL = String.Format("SELECT {0} FROM s_vorwahl_ort;", sFelder)
            Else  'Mit where
                SQL = String.Format("SELECT {0} FROM s_vorwahl_ort WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' With sFelder "*" and an empty condition this yields "SELECT * FROM s_vorwahl_ort;". The
        ' condition text is inserted verbatim after WHERE.
        If WhereBediengung = String.Empty Then 'Ohne where
            SQL = String.Format("SELECT {0} FROM s_vorwahl_ort;", sFelder)
        Else  'Mit where
            SQL = String.Format("SELECT {0} FROM s_vorwahl_ort WHERE {1}; ", sFelder, WhereBediengung)
        End If

        'SQL
        Using db As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            'Werte zuweisen
            If db.Reader.HasRows Then
                While db.Reader.Read()

                    Dim _1_s_vorwahl_ort As New s_vorwahl_ort
                    ' Only the exact string "*" takes this branch, which reads columns by position
                    ' 0 to 3. It therefore needs the table's columns in the order Nummer, Vorwahl,
                    ' Ort, TStamp.
                    If sFelder = "*" Then
                        If Not db.Reader.IsDBNull(0) Then _1_s_vorwahl_ort.Nummer = db.Reader("Nummer")
                        If Not db.Reader.IsDBNull(1) Then _1_s_vorwahl_ort.Vorwahl = db.Reader("Vorwahl").ToString
                        If Not db.Reader.IsDBNull(2) Then _1_s_vorwahl_ort.Ort = db.Reader("Ort").ToString
                        If Not db.Reader.IsDBNull(3) Then _1_s_vorwahl_ort.TStamp = db.Reader.GetDateTime("TStamp")
                    Else
                        ' Names other than the four known ones are skipped. Properties that were
                        ' not requested keep their defaults. GetOrdinal fails if a listed name is
                        ' missing from the result set.
                        For Each feld As String In Felder
                            Select Case feld.Trim
                                Case "NUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Nummer")) Then _1_s_vorwahl_ort.Nummer = db.Reader("Nummer")
                                Case "VORWAHL"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Vorwahl")) Then _1_s_vorwahl_ort.Vorwahl = db.Reader("Vorwahl").ToString
                                Case "ORT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Ort")) Then _1_s_vorwahl_ort.Ort = db.Reader("Ort").ToString
                                Case "TSTAMP"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TStamp")) Then _1_s_vorwahl_ort.TStamp = db.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded record keeps the Database it was read from.
                    _1_s_vorwahl_ort.Database = Datenbank
                    _s_vorwahl_ort.Add(_1_s_vorwahl_ort)
                End While
            End If
        End Using

        Return _s_vorwahl_ort

    End Function
    ''' <summary>
    ''' Looks up Nummer first. It inserts only when no row exists and AnlegenWennNeu is True;
    ''' otherwise it issues an UPDATE keyed on Nummer. An absent row with AnlegenWennNeu False
    ''' therefore gets an UPDATE that matches nothing.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

        Dim Vorhanden As Boolean
        Dim SQL As String

        'Updaten und anlegen, wenn neu?
        Vorhanden = altatec.Database.MySql.existsRecord("s_vorwahl_ort", "Nummer", Nummer, Datenbank)
        SQL = String.Empty
        ' Example: Nummer -1, no row, AnlegenWennNeu True takes this branch and draws a number
        ' from ZählerID. When Datenbank is Nothing, a fresh Database is used for that call only.
        If (Not Vorhanden) And AnlegenWennNeu Then 'Wenn Datensatz nicht vorhanden, und anlegen erlaubt
            'Neue ID vergeben, wenn noch nicht gesetzt
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_vorwahl_ort")
            'Insert
            SQL = "INSERT INTO s_vorwahl_ort(Nummer, Vorwahl, Ort) VALUES (" &
            Nummer & ", " & "'" & Maskieren(Vorwahl) & "'" & ", " & "'" & Maskieren(Ort) & "'" & ");"
        Else
            'Update
            SQL = "UPDATE s_vorwahl_ort SET " &
            "Nummer = " & Nummer & ", " &
            "Vorwahl = " & "'" & Maskieren(Vorwahl) & "'" & ", " &
            "Ort = " & "'" & Maskieren(Ort) & "'" & " " &
            "WHERE Nummer = " & Nummer & ";"
        End If
        ' Converts ExecuteNonQuery's return value with Convert.ToBoolean, so a numeric zero gives
        ' False and any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Removes the rows whose Nummer equals this record's current Nummer.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_vorwahl_ort WHERE Nummer = " & Nummer, Datenbank))
    End Function

    'Texte für SQL maskieren
    Private Shared Function Maskieren(wert As String) As String
        ' Nothing becomes an empty string before escaping, so a missing Vorwahl or Ort is written
        ' as '' rather than NULL.
        Return MySqlHelper.EscapeString(If(wert, String.Empty))
    End Function
End Class
