Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Datenbank
Imports MySql.Data.MySqlClient
Imports altatec.ErrorHandling
Imports altatec.Database

''' <summary>
''' EntitieBase implementieren für Models
''' </summary>
Public Class fibu
    Inherits EntitieBase

    ''' <summary>
    ''' Parameterloser Konstruktor
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Parameterkonstruktor; für Listen
    ''' </summary>
    ''' <param name="nummer"></param>
    ''' <param name="datum"></param>
    ''' <param name="tstamp"></param>
    Public Sub New(ByVal nummer As Long, ByVal datum As Date, ByVal tstamp As Date)
        ' Sets the fields directly, so no NotifyPropertyChanged fires while list entries are
        ' built.
        _Nummer = nummer
        _Datum = datum
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Nummer
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' -1 marks an unsaved record; Update swaps it for the next counter value of the fibu table
    ''' before the INSERT.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Datum
    ''' </summary>
    Private _Datum As Date
    Public Property Datum() As Date
        Get
            Return _Datum
        End Get
        Set(ByVal value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property

    ''' <summary>
    ''' TStamp
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' TStamp is never written by Update; it is only filled from the database or by the
    ''' constructor.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Abrufen der Elemente in der Tabelle fibu
    ''' </summary>
    ''' <param name="sFelder"></param>
    ''' <param name="WhereBediengung"></param>
    ''' <param name="Datenbank"></param>
    ''' <returns></returns>
    Public Function Getfibu(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of fibu)
        ' Returns new fibu objects, one per row, each carrying Datenbank; a query without rows
        ' gives an empty collection.
        Dim retval As New ObservableCollection(Of fibu)

        Call altatecClient.Init(Nothing)

        Dim sBefehl As String = String.Empty

        ' "fibu.Datum, TStamp" becomes "DATUM" and " TSTAMP", which the Trim below matches; only
        ' the "FIBU." prefix is stripped, so any other prefix stays and matches no Case.
        Dim felderArr As String() = Split(sFelder.ToUpper.Replace("FIBU.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sBefehl = "SELECT * FROM fibu;"
            Else
                sBefehl = String.Format("SELECT * FROM fibu WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sBefehl = String.Format("SELECT {0} FROM fibu;", sFelder)
            Else
                sBefehl = String.Format("SELECT {0} FROM fibu WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            sBefehl = String.Format("SELECT {0} FROM fibu;", sFelder)
        Else
            sBefehl = String.Format("SELECT {0} FROM fibu WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The container is disposed when the Using block ends, also when a conversion throws.
        Using dis As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sBefehl, Datenbank)
        If dis.Reader.HasRows Then
            While dis.Reader.Read
                Dim recfibu As New fibu

                ' For "*" the null checks use ordinals 0, 1 and 2, so the table must list Nummer,
                ' Datum and TStamp in that order for each check to test the column that is then
                ' read by name.
                If sFelder = "*" Then

                    'Nummer laden
                    If Not dis.Reader.IsDBNull(0) Then recfibu.Nummer = CType(dis.Reader("Nummer"), Long)

                    'Datum laden
                    If Not dis.Reader.IsDBNull(1) Then recfibu.Datum = dis.Reader.GetDateTime("Datum")

                    'TStamp laden
                    If Not dis.Reader.IsDBNull(2) Then recfibu.TStamp = dis.Reader.GetDateTime("TStamp")

                Else
                    ' Names are matched case-insensitively after ToUpper; unknown names are
                    ' ignored, and unread properties keep their defaults, so Nummer stays -1 when
                    ' it is not listed.
                    For Each eintrag As String In felderArr
                        Select Case eintrag.Trim

                            Case "NUMMER"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Nummer")) Then recfibu.Nummer = CType(dis.Reader("Nummer"), Long)

                            Case "DATUM"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("Datum")) Then recfibu.Datum = dis.Reader.GetDateTime("Datum")

                            Case "TSTAMP"
                                If Not dis.Reader.IsDBNull(dis.Reader.GetOrdinal("TStamp")) Then recfibu.TStamp = dis.Reader.GetDateTime("TStamp")

                        End Select
                    Next
                End If

                'Datenbank mitübergeben
                recfibu.Database = Datenbank

                'Neue Fibu in collection zurückgeben
                retval.Add(recfibu)
            End While
        End If
        End Using

        Return retval
    End Function


    ''' <summary>
    ''' An INSERT happens only when the Nummer is absent from fibu and AnlegenWennNeu is True;
    ''' otherwise an UPDATE on Nummer runs, which affects no row if the record is missing.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The lookup runs before a counter value is drawn, so a new record is looked up under -1.
        Dim CheckID As Boolean = altatec.Database.MySql.existsRecord("fibu", "Nummer", Me.Nummer, Datenbank)
        Dim sBefehl As String = String.Empty

        If Not CheckID And AnlegenWennNeu Then

            'Neuen Zählerwert holen
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("fibu")

            'Befehl zusammenbauen
            sBefehl = "INSERT INTO fibu(Nummer, Datum) VALUES (" & Nummer & ", '" & SqlDatum(Datum) & "');"

        Else

            'Befehl zusammenbauen
            sBefehl = "UPDATE fibu SET Nummer = " & Nummer & ", Datum = '" & SqlDatum(Datum) & "' WHERE Nummer = " & Nummer & ";"

        End If

        ' Only Nummer and Datum are written; Datum goes through SqlDatum and is wrapped in single
        ' quotes.
        Return altatec.Database.MySql.ExecuteNonQuery(sBefehl, Datenbank)
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row with this Nummer; the object in memory is untouched and can be inserted
        ' again through Update with AnlegenWennNeu True.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM fibu WHERE Nummer = " & Nummer, Datenbank)
    End Function

End Class
