Imports altatec.Database
Imports System.Collections.ObjectModel

''' <summary>
''' inventurlog
''' </summary>
Public Class inventurlog
    Inherits altatec.MVVM.EntitieBase

#Region "Deklarationen"
    ''' <summary>
    ''' -1 marks an entry that has no number yet. Update checks for this value and then fetches a
    ''' new number from ZählerID. An entry loaded without the Nummer column keeps -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Computername As String
    Private _Angelegt_VON As String
    Private _Angelegt_AM As Date
    Private _ArtikelnummerKunde As String
    Private _Artikelnummer As Long
    Private _Bewegung As Double
    Private _TStamp As Date
    Private _Stellplatz As String
    Private _BestandNeu As Double
    Private _BestandAlt As Double
#End Region

    ''' <summary>
    ''' Leaves every field at its default and Nummer at -1. Getinventurlog creates each entity this
    ''' way and fills only the columns that were selected.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the fields directly instead of going through the properties, so building an entity
    ''' this way raises no property-change notifications.
    ''' </summary>
    Public Sub New(nummer As Long, computername As String, angelegt_von As String, angelegt_am As Date, artikelnummerkunde As String, artikelnummer As Long, bewegung As Double, tstamp As Date, stellplatz As String, bestandneu As Double, bestandalt As Double)
        _Nummer = nummer
        _Computername = computername
        _Angelegt_VON = angelegt_von
        _Angelegt_AM = angelegt_am
        _ArtikelnummerKunde = artikelnummerkunde
        _Artikelnummer = artikelnummer
        _Bewegung = bewegung
        _TStamp = tstamp
        _Stellplatz = stellplatz
        _BestandNeu = bestandneu
        _BestandAlt = bestandalt
    End Sub

#Region "Verweise auf den Client-Index"
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' The name passed here must match the property name exactly, or bound views will not
            ' refresh. Every setter in this region follows the same pattern, including the setters
            ' Getinventurlog calls while loading rows.
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Computername As String
        Get
            Return _Computername
        End Get
        Set(value As String)
            _Computername = value
            MyBase.NotifyPropertyChanged("Computername")
        End Set
    End Property

    Public Property Angelegt_VON As String
        Get
            Return _Angelegt_VON
        End Get
        Set(value As String)
            _Angelegt_VON = value
            MyBase.NotifyPropertyChanged("Angelegt_VON")
        End Set
    End Property

    Public Property Angelegt_AM As Date
        Get
            Return _Angelegt_AM
        End Get
        Set(value As Date)
            _Angelegt_AM = value
            MyBase.NotifyPropertyChanged("Angelegt_AM")
        End Set
    End Property

    Public Property ArtikelnummerKunde As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(value As String)
            _ArtikelnummerKunde = value
            MyBase.NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property

    Public Property Artikelnummer As Long
        Get
            Return _Artikelnummer
        End Get
        Set(value As Long)
            _Artikelnummer = value
            MyBase.NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property

    Public Property Bewegung As Double
        Get
            Return _Bewegung
        End Get
        Set(value As Double)
            _Bewegung = value
            MyBase.NotifyPropertyChanged("Bewegung")
        End Set
    End Property

    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Stellplatz As String
        Get
            Return _Stellplatz
        End Get
        Set(value As String)
            _Stellplatz = value
            MyBase.NotifyPropertyChanged("Stellplatz")
        End Set
    End Property

    Public Property BestandNeu As Double
        Get
            Return _BestandNeu
        End Get
        Set(value As Double)
            _BestandNeu = value
            MyBase.NotifyPropertyChanged("BestandNeu")
        End Set
    End Property

    Public Property BestandAlt As Double
        Get
            Return _BestandAlt
        End Get
        Set(value As Double)
            _BestandAlt = value
            MyBase.NotifyPropertyChanged("BestandAlt")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Gibt inventurlog Entitäten zurück auf die Sie zugreifen können
    ''' </summary>
    Public Function Getinventurlog(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of inventurlog)
        ' An empty collection, not Nothing, is returned when the query finds no rows.
        Dim emList As New ObservableCollection(Of inventurlog)

        'Client Initialisieren
        altatecClient.Init(Nothing)

        Dim Abfrage As String = String.Empty
        ' Normalises the field list so it can be matched against the upper-case Case labels below.
        ' For example, "inventurlog.Nummer, Stellplatz" becomes "NUMMER" and " STELLPLATZ", and
        ' the leading space is trimmed later in the Select Case.
        Dim Selektierteffelder() As String = Split(sFelder.ToUpper.Replace("INVENTURLOG.", ""), ",")

        ' Only the exact string "*" counts as all columns. A list that merely contains every
        ' column name takes the per-field branch instead.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Abfrage = "SELECT * FROM inventurlog;"
            Else
                Abfrage = String.Format("SELECT * FROM inventurlog WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Abfrage = String.Format("SELECT {0} FROM inventurlog;", sFelder)
            Else
                Abfrage = String.Format("SELECT {0} FROM inventurlog WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            Abfrage = String.Format("SELECT {0} FROM inventurlog;", sFelder)
        Else
            Abfrage = String.Format("SELECT {0} FROM inventurlog WHERE {1}; ", sFelder, WhereBediengung)
        End If

        'Die Datenbank kann übergeben werden
        Using tmp = altatec.Database.MySql.GetContainer(Abfrage, Datenbank)
            ' Each row becomes a new entity. A column that is NULL in the database leaves that
            ' property at its default (-1 for Nummer, 0, Nothing or the default date).
            If tmp.Reader.HasRows Then
                While tmp.Reader.Read
                    Dim em = New inventurlog
                    If sFelder = "*" Then
                        ' With "*", the NULL checks use fixed positions 0 to 10, but the values
                        ' are read by name. This only lines up if the table's columns are in
                        ' exactly this order. The values are converted to the property types
                        ' implicitly.
                        If tmp.Reader.IsDBNull(0) = False Then em.Nummer = tmp.Reader("Nummer")
                        If tmp.Reader.IsDBNull(1) = False Then em.Computername = tmp.Reader("Computername").ToString
                        If tmp.Reader.IsDBNull(2) = False Then em.Angelegt_VON = tmp.Reader("Angelegt_VON").ToString
                        If tmp.Reader.IsDBNull(3) = False Then em.Angelegt_AM = tmp.Reader.GetDateTime("Angelegt_AM")
                        If tmp.Reader.IsDBNull(4) = False Then em.ArtikelnummerKunde = tmp.Reader("ArtikelnummerKunde").ToString
                        If tmp.Reader.IsDBNull(5) = False Then em.Artikelnummer = tmp.Reader("Artikelnummer")
                        If tmp.Reader.IsDBNull(6) = False Then em.Bewegung = tmp.Reader("Bewegung")
                        If tmp.Reader.IsDBNull(7) = False Then em.TStamp = tmp.Reader.GetDateTime("TStamp")
                        If tmp.Reader.IsDBNull(8) = False Then em.Stellplatz = tmp.Reader("Stellplatz").ToString
                        If tmp.Reader.IsDBNull(9) = False Then em.BestandNeu = tmp.Reader("BestandNeu")
                        If tmp.Reader.IsDBNull(10) = False Then em.BestandAlt = tmp.Reader("BestandAlt")
                    Else
                        ' Only the eleven known column names are mapped, and any other entry in
                        ' the field list is silently ignored. A name listed twice is simply
                        ' assigned twice. GetOrdinal looks up the column by name, so a listed
                        ' column must really appear in the result set.
                        For Each Feldname In Selektierteffelder
                            Select Case Feldname.Trim
                                Case "NUMMER"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Nummer")) = False Then em.Nummer = tmp.Reader("Nummer")
                                Case "COMPUTERNAME"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Computername")) = False Then em.Computername = tmp.Reader("Computername").ToString
                                Case "ANGELEGT_VON"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Angelegt_VON")) = False Then em.Angelegt_VON = tmp.Reader("Angelegt_VON").ToString
                                Case "ANGELEGT_AM"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Angelegt_AM")) = False Then em.Angelegt_AM = tmp.Reader.GetDateTime("Angelegt_AM")
                                Case "ARTIKELNUMMERKUNDE"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("ArtikelnummerKunde")) = False Then em.ArtikelnummerKunde = tmp.Reader("ArtikelnummerKunde").ToString
                                Case "ARTIKELNUMMER"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Artikelnummer")) = False Then em.Artikelnummer = tmp.Reader("Artikelnummer")
                                Case "BEWEGUNG"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Bewegung")) = False Then em.Bewegung = tmp.Reader("Bewegung")
                                Case "TSTAMP"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("TStamp")) = False Then em.TStamp = tmp.Reader.GetDateTime("TStamp")
                                Case "STELLPLATZ"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("Stellplatz")) = False Then em.Stellplatz = tmp.Reader("Stellplatz").ToString
                                Case "BESTANDNEU"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("BestandNeu")) = False Then em.BestandNeu = tmp.Reader("BestandNeu")
                                Case "BESTANDALT"
                                        If tmp.Reader.IsDBNull(tmp.Reader.GetOrdinal("BestandAlt")) = False Then em.BestandAlt = tmp.Reader("BestandAlt")
                            End Select
                        Next
                    End If
                    ' Each loaded entity carries the database it came from, so callers can later
                    ' pass that same database to Update or Delete.
                    em.Database = Datenbank
                    emList.Add(em)
                End While
            End If
        End Using
        Return emList
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        ' Whether the row exists is decided by the current Nummer alone. A new entity still at -1
        ' therefore normally lands in the insert path.
        Dim existsRecord As Boolean = altatec.Database.MySql.existsRecord("inventurlog", "Nummer", Nummer, Datenbank)

        Dim r As Boolean = False
        Dim sSQL As String = String.Empty

        ' Gibt es den record bereits in der Datenbank
        If Not existsRecord And AnlegenWennNeu Then
            'Wenn keine Nummer definiert ist
            If Nummer = -1 Then
                'Nummernvergabe durch den Server
                'Die Vergabe erfolgt unabhängig von den bereits angelegten Nummern
                Dim DB As Database.Database = If(Datenbank, New Database.Database)
                ' Assigning through the property raises a change notification, and the new number
                ' stays on the entity even if the INSERT later fails.
                Nummer = DB.ZählerID("inventurlog")
            End If


            ' Long values are concatenated as they are, text goes through SqlText inside single
            ' quotes, dates go through SqlDatum, and doubles through SqlZahl. The column list and
            ' the value list must stay in the same order, so adding a column means editing both in
            ' step.
            sSQL = "INSERT INTO inventurlog(Nummer, Computername, Angelegt_VON, Angelegt_AM, ArtikelnummerKunde, Artikelnummer, Bewegung, Stellplatz, BestandNeu, BestandAlt) VALUES (" & Nummer & ", '" & SqlText(Computername) & "', '" & SqlText(Angelegt_VON) & "', '" & SqlDatum(Angelegt_AM) & "', '" & SqlText(ArtikelnummerKunde) & "', " & Artikelnummer & ", " & SqlZahl(Bewegung) & ", '" & SqlText(Stellplatz) & "', " & SqlZahl(BestandNeu) & ", " & SqlZahl(BestandAlt) & ");"
        Else
            ' The row is located by Nummer and Nummer is also written back to itself, so this
            ' statement cannot renumber a row. To change a number, delete the row and insert it
            ' again.
            sSQL = "UPDATE inventurlog SET " & "Nummer = " & Nummer & ", Computername = '" & SqlText(Computername) & "', Angelegt_VON = '" & SqlText(Angelegt_VON) & "', Angelegt_AM = '" & SqlDatum(Angelegt_AM) & "', ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', Artikelnummer = " & Artikelnummer & ", Bewegung = " & SqlZahl(Bewegung) & ", Stellplatz = '" & SqlText(Stellplatz) & "', BestandNeu = " & SqlZahl(BestandNeu) & ", BestandAlt = " & SqlZahl(BestandAlt) & " WHERE Nummer = " & Nummer & ";"
        End If
        ' The caller receives whatever ExecuteNonQuery reports. No further check is made here on
        ' how many rows were affected.
        r = altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)
        Return r
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Removes every row whose Nummer equals the entity's current number. The entity object
        ' itself is left unchanged in memory.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM inventurlog WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal. Nothing becomes an empty string, so a missing
    ''' text value is stored as '' rather than NULL.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return String.Empty
        ' Backslashes are doubled because MySQL treats a backslash inside a string literal as an
        ' escape character by default, and single quotes are doubled so they do not end the
        ' literal. For example, a'b\c becomes a''b\\c.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

End Class
