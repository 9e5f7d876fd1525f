Option Explicit On
Imports altatec.Database

''' <summary>
''' Holds one row of the emailzuordnung table as a bindable object. Getemailzuordnung fills new
''' instances from a query. Update and Delete write the current property values back, matched on
''' Nummer.
''' </summary>
Public Class emailzuordnung
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 means the object has no stored key yet. Update replaces it with a number from ZählerID
    ''' before inserting. Delete on such an object targets the row with Nummer = -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ALTATECNummer As Long
    Private _EMail As String
    Private _KZ As String
    Private _ASP As String
    Private _ASPNummer As Long
    Private _TStamp As Date

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications are raised here, unlike
    ''' assignments through the properties. The parameter emisnummer ends up in ALTATECNummer.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal email As String, ByVal kz As String, ByVal asp As String, ByVal aspnummer As Long, ByVal tstamp As Date)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _EMail = email
        _KZ = kz
        _ASP = asp
        _ASPNummer = aspnummer
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Every property follows this pattern: store the value, then call NotifyPropertyChanged with
    ''' the property's own name, so bound views refresh.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal Wert As Long)
            _Nummer = Wert
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal Wert As Long)
            _ALTATECNummer = Wert
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property


    Public Property EMail() As String
        Get
            Return _EMail
        End Get
        Set(ByVal Wert As String)
            _EMail = Wert
            NotifyPropertyChanged("EMail")
        End Set
    End Property


    Public Property KZ() As String
        Get
            Return _KZ
        End Get
        Set(ByVal Wert As String)
            _KZ = Wert
            NotifyPropertyChanged("KZ")
        End Set
    End Property


    Public Property ASP() As String
        Get
            Return _ASP
        End Get
        Set(ByVal Wert As String)
            _ASP = Wert
            NotifyPropertyChanged("ASP")
        End Set
    End Property

    Public Property ASPNummer() As Long
        Get
            Return _ASPNummer
        End Get
        Set(ByVal Wert As Long)
            _ASPNummer = Wert
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal Wert As Date)
            _TStamp = Wert
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Returns a new collection with one object per result row, or an empty collection when the
    ''' query yields no rows. sFelder must not be Nothing because ToUpper is called on it.
    ''' WhereBediengung is placed into the SQL text exactly as given.
    ''' </summary>
    Public Function Getemailzuordnung(ByVal sFelder As String, _
                        ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of emailzuordnung)

        Dim Reihe As New ObjectModel.ObservableCollection(Of emailzuordnung)
        Call altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Feldliste is only used to map columns back to properties, so the table prefix is removed
        ' here but not in the SQL. Example: "emailzuordnung.EMail, KZ" becomes "EMAIL" and " KZ",
        ' and the Trim below turns these into EMAIL and KZ.
        Dim Feldliste() As String = Split(sFelder.ToUpper.Replace("EMAILZUORDNUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM emailzuordnung;"
            Else
                sSQL = String.Format("SELECT * FROM emailzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else ' Expertenmodus;-)
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM emailzuordnung;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM emailzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This builds the statement that is executed. An empty or Nothing WhereBediengung leaves
        ' out the WHERE clause, because VB's = treats Nothing as an empty string. Example: sFelder
        ' "EMail, KZ" with WhereBediengung "KZ = 'A'" gives "SELECT EMail, KZ FROM emailzuordnung
        ' WHERE KZ = 'A'; ".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM emailzuordnung;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM emailzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using DB As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If DB.Reader.HasRows Then
                Do While DB.Reader.Read
                    Dim newemailzuordnung As New emailzuordnung
                    ' Only the exact string "*" takes this branch. The null checks use positions 0
                    ' to 6 while the values are read by name. This only lines up if the table's
                    ' columns are stored in the order Nummer, ALTATECNummer, EMail, KZ, ASP,
                    ' ASPNummer, TStamp.
                    If sFelder = "*" Then
                        If Not DB.Reader.IsDBNull(0) Then newemailzuordnung.Nummer = DB.Reader("Nummer")
                        If Not DB.Reader.IsDBNull(1) Then newemailzuordnung.ALTATECNummer = DB.Reader("ALTATECNummer")
                        If Not DB.Reader.IsDBNull(2) Then newemailzuordnung.EMail = DB.Reader("EMail").ToString
                        If Not DB.Reader.IsDBNull(3) Then newemailzuordnung.KZ = DB.Reader("KZ").ToString
                        If Not DB.Reader.IsDBNull(4) Then newemailzuordnung.ASP = DB.Reader("ASP").ToString
                        If Not DB.Reader.IsDBNull(5) Then newemailzuordnung.ASPNummer = DB.Reader("ASPNummer")
                        If Not DB.Reader.IsDBNull(6) Then newemailzuordnung.TStamp = DB.Reader.GetDateTime("TStamp")
                    Else ' Expertenmodus
                        ' Names that match no case are skipped. EMISNUMMER is accepted as another
                        ' name for ALTATECNummer. A padded " * " lands here, matches nothing, and
                        ' yields objects with default values.
                        For Each Feld As String In Feldliste
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) = False Then newemailzuordnung.Nummer = DB.Reader("Nummer")
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ALTATECNummer")) = False Then newemailzuordnung.ALTATECNummer = DB.Reader("ALTATECNummer")
                                Case "EMAIL"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EMail")) = False Then newemailzuordnung.EMail = DB.Reader("EMail").ToString
                                Case "KZ"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KZ")) = False Then newemailzuordnung.KZ = DB.Reader("KZ").ToString
                                Case "ASP"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ASP")) = False Then newemailzuordnung.ASP = DB.Reader("ASP").ToString
                                Case "ASPNUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ASPNummer")) = False Then newemailzuordnung.ASPNummer = DB.Reader("ASPNummer")
                                Case "TSTAMP"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) = False Then newemailzuordnung.TStamp = DB.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' The Database passed in is stored on every object returned.
                    newemailzuordnung.Database = Datenbank
                    Reihe.Add(newemailzuordnung)
                Loop
            End If
        End Using

        Return Reihe

    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string, so an unset text property is saved as ''. Backslashes
    ''' and single quotes are doubled for use inside quotes. Example: a'b\c becomes a''b\\c.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return Wert.Replace("\", "\\").Replace("'", "''")
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean

        ' existsRecord's result decides the branch: False together with AnlegenWennNeu True leads
        ' to an INSERT, and every other combination leads to an UPDATE.
        Dim NeuerRecord As Boolean = altatec.Database.MySql.existsRecord("emailzuordnung", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        If NeuerRecord = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' When Datenbank is Nothing, a fresh Database instance supplies the counter.
                ' Assigning through the property keeps the new key on this object and raises a
                ' change notification.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("emailzuordnung")
            End If
            ' TStamp appears in neither column list, so changing that property is never written by
            ' this method. Numbers are inserted unquoted.
            sSQL = "INSERT INTO emailzuordnung(" & _
            "Nummer, ALTATECNummer, EMail, KZ, ASP, ASPNummer) " & _
            "VALUES (" & Nummer & ", " & ALTATECNummer & ", " & _
            "'" & SqlText(EMail) & "', " & _
            "'" & SqlText(KZ) & "', " & _
            "'" & SqlText(ASP) & "', " & _
            "" & ASPNummer & ");"
        Else
            ' This also runs when AnlegenWennNeu is False. If no row with this Nummer exists, the
            ' statement matches nothing.
            sSQL = "UPDATE emailzuordnung SET " & _
            "Nummer = " & Nummer & ", " & _
            "ALTATECNummer = " & ALTATECNummer & ", " & _
            "EMail = '" & SqlText(EMail) & "', " & _
            "KZ = '" & SqlText(KZ) & "', " & _
            "ASP = '" & SqlText(ASP) & "', " & _
            "ASPNummer = " & ASPNummer & " " & _
            "WHERE Nummer = " & Nummer & ";"
        End If
        ' The value from ExecuteNonQuery is passed to Convert.ToBoolean, so a numeric 0 gives
        ' False and any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Removes the row matching this object's Nummer. The object itself and its properties are left
    ''' unchanged.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM emailzuordnung " & _
                                    "WHERE Nummer = " & Nummer, Datenbank))
    End Function
End Class
