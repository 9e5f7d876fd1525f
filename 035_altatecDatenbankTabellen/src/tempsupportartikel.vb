'''<summary>
''' Das tempsupportartikel ist Teil von altatec.
''' Basisklasse für temporäre Tabelle tempsupportartikel
''' </summary>
Public Class tempsupportartikel
Inherits altatec.MVVM.EntitieBase

#Region " Membervariablen "

    ''' <summary>
    ''' Holds -1 until a key is assigned. Update treats -1 as the signal to draw a fresh number from
    ''' ZählerID before inserting, so a newly built object needs no key set by hand.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _QuellMenge As Long
    Private _ZugeordneteMenge As Long
    Private _ArtikelNummerKunde As String
    Private _Artikelbezeichnung As String
    ''' <summary>
    ''' Stored as an Integer and written into SQL unquoted through CStr, so any whole number goes
    ''' through; nothing in this class limits it to particular values.
    ''' </summary>
    Private _SupportArtikelJN As Integer
    Private _User As String
    Private _Seriennummer As String
    ''' <summary>
    ''' Only filled when rows are read. Update and Delete never write this column, so changing
    ''' TStamp in memory is never saved by this class.
    ''' </summary>
    Private _TStamp As Date
#End Region

#Region " Konstruktor "
    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and the text fields stay Nothing.
    ''' Gettempsupportartikel uses this form for each row it reads.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Writes the arguments straight into the backing fields instead of going through the
    ''' properties, so no change notifications are raised while the object is built. Passing -1 as
    ''' nummer keeps the draw-a-new-key behaviour of Update.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, _
                     ByVal quellmenge As Long, _
                     ByVal zugeordnetemenge As Long, _
                     ByVal artikelnummerkunde As String, _
                     ByVal artikelbezeichnung As String, _
                     ByVal supportartikeljn As Integer, _
                     ByVal user As String, _
                     ByVal seriennummer As String, _
                     ByVal tstamp As Date)
        _Nummer = nummer
        _QuellMenge = quellmenge
        _ZugeordneteMenge = zugeordnetemenge
        _ArtikelNummerKunde = artikelnummerkunde
        _Artikelbezeichnung = artikelbezeichnung
        _SupportArtikelJN = supportartikeljn
        _User = user
        _Seriennummer = seriennummer
        _TStamp = tstamp
    End Sub
#End Region

#Region " Eigenschaften "
    ''' <summary>
    ''' Every setter here stores the value, then raises the notification under a name that must
    ''' match the property exactly. There is no equality check, so assigning the same value again
    ''' still notifies. Update itself assigns this property when it draws a new key.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property QuellMenge() As Long
        Get
            Return _QuellMenge
        End Get
        Set(value As Long)
            _QuellMenge = value
            NotifyPropertyChanged("QuellMenge") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property ZugeordneteMenge() As Long
        Get
            Return _ZugeordneteMenge
        End Get
        Set(value As Long)
            _ZugeordneteMenge = value
            NotifyPropertyChanged("ZugeordneteMenge") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property ArtikelNummerKunde() As String
        Get
            Return _ArtikelNummerKunde
        End Get
        Set(value As String)
            _ArtikelNummerKunde = value
            NotifyPropertyChanged("ArtikelNummerKunde") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Artikelbezeichnung() As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property SupportArtikelJN() As Integer
        Get
            Return _SupportArtikelJN
        End Get
        Set(value As Integer)
            _SupportArtikelJN = value
            NotifyPropertyChanged("SupportArtikelJN") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property User() As String
        Get
            Return _User
        End Get
        Set(value As String)
            _User = value
            NotifyPropertyChanged("User") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Seriennummer() As String
        Get
            Return _Seriennummer
        End Get
        Set(value As String)
            _Seriennummer = value
            NotifyPropertyChanged("Seriennummer") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
#End Region

#Region " Klassenspezifische Methoden "

#Region " Gettempsupportartikel "

    '''<summary>
    '''Holt einzelne or alle Datensätze aus der Tabelle tempsupportartikel
    '''und zeigt diese als ObjectColelction an.
    '''</summary>
    ''' <param name="sFelder">Liste der gewünschten Felder; * für SELECT *</param>
    ''' <param name="WhereBediengung">Mit WHERE einzugrenzende Felder; "" für kein WHERE</param>
    ''' <param name="Datenbank">Datenbank, aus welcher geholt werden soll.</param>
    Public Function Gettempsupportartikel(ByVal sFelder As String, _
                                   ByVal WhereBediengung As String, _
                                   ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of tempsupportartikel)

        ' Starts empty and is returned as it is when the query yields no rows, so callers get an
        ' empty collection rather than Nothing.
        Dim ret As New System.Collections.ObjectModel.ObservableCollection(Of tempsupportartikel)

        altatecClient.Init(Nothing)
        Dim m_strSQL As String = String.Empty

        ' Builds the upper-cased matching list for the Select Case below, with the table prefix
        ' removed and split on commas. Example: "tempsupportartikel.Nummer, QuellMenge" becomes
        ' "NUMMER" and " QUELLMENGE", and Trim later turns the second into "QUELLMENGE". Entries
        ' that match no Case are ignored, so a misspelt column leaves its property at the default.
        Dim tmpFelderliste() As String = Split(sFelder.ToUpper.Replace("TEMPSUPPORTARTIKEL.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                m_strSQL = "SELECT * FROM tempsupportartikel;"
            Else
                m_strSQL = String.Format("SELECT * FROM tempsupportartikel WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                m_strSQL = String.Format("SELECT {0} FROM tempsupportartikel;", sFelder)
            Else
                m_strSQL = String.Format("SELECT {0} FROM tempsupportartikel WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Sets the statement that is actually sent. sFelder is inserted verbatim, so "*" gives
        ' SELECT * and a list selects only those columns. WhereBediengung follows WHERE unchanged.
        ' Because VB compares Nothing equal to String.Empty, an empty or Nothing condition drops
        ' the WHERE clause.
        If WhereBediengung = String.Empty Then
            m_strSQL = String.Format("SELECT {0} FROM tempsupportartikel;", sFelder)
        Else
            m_strSQL = String.Format("SELECT {0} FROM tempsupportartikel WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The container is disposed at End Using, which also happens if mapping a row throws.
        ' Every row is copied into plain objects before that point.
        Using dc As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(m_strSQL, Datenbank)
            If dc.Reader.HasRows Then
                While dc.Reader.Read
                    Dim iteminstance As New tempsupportartikel
                    ' Only the exact string "*" takes this branch. A value such as " *" falls
                    ' through to the field-list path, where "*" matches no Case and the items keep
                    ' their defaults.
                    If sFelder = "*" Then
                        ' Here NULL is checked by position 0 to 8 but values are read by name, so
                        ' this branch assumes the table's columns come in exactly this order. A
                        ' NULL leaves the default in place; for example, Nummer stays -1.
                        If Not dc.Reader.IsDBNull(0) Then iteminstance.Nummer = CLng(dc.Reader.Item("Nummer"))
                        If Not dc.Reader.IsDBNull(1) Then iteminstance.QuellMenge = CLng(dc.Reader.Item("QuellMenge"))
                        If Not dc.Reader.IsDBNull(2) Then iteminstance.ZugeordneteMenge = CLng(dc.Reader.Item("ZugeordneteMenge"))
                        If Not dc.Reader.IsDBNull(3) Then iteminstance.ArtikelNummerKunde = dc.Reader.Item("ArtikelNummerKunde").ToString
                        If Not dc.Reader.IsDBNull(4) Then iteminstance.Artikelbezeichnung = dc.Reader.Item("Artikelbezeichnung").ToString
                        If Not dc.Reader.IsDBNull(5) Then iteminstance.SupportArtikelJN = CInt(dc.Reader.Item("SupportArtikelJN"))
                        If Not dc.Reader.IsDBNull(6) Then iteminstance.User = dc.Reader.Item("User").ToString
                        If Not dc.Reader.IsDBNull(7) Then iteminstance.Seriennummer = dc.Reader.Item("Seriennummer").ToString
                        ' Read with GetDateTime instead of a conversion, so the column must hold a
                        ' value the reader can return as a date.
                        If Not dc.Reader.IsDBNull(8) Then iteminstance.TStamp = dc.Reader.GetDateTime("TStamp")
                    Else
                        ' Each requested column is NULL-checked through its ordinal and skipped
                        ' with Continue For. A requested column that is NULL therefore keeps the
                        ' default of a new instance.
                        For Each _Feld As String In tmpFelderliste
                            Select Case _Feld.Trim
                                Case "NUMMER"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then Continue For
                                    iteminstance.Nummer = CLng(dc.Reader.Item("Nummer"))
                                Case "QUELLMENGE"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("QuellMenge")) Then Continue For
                                    iteminstance.QuellMenge = CLng(dc.Reader.Item("QuellMenge"))
                                Case "ZUGEORDNETEMENGE"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ZugeordneteMenge")) Then Continue For
                                    iteminstance.ZugeordneteMenge = CLng(dc.Reader.Item("ZugeordneteMenge"))
                                Case "ARTIKELNUMMERKUNDE"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ArtikelNummerKunde")) Then Continue For
                                    iteminstance.ArtikelNummerKunde = dc.Reader.Item("ArtikelNummerKunde").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Artikelbezeichnung")) Then Continue For
                                    iteminstance.Artikelbezeichnung = dc.Reader.Item("Artikelbezeichnung").ToString
                                Case "SUPPORTARTIKELJN"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("SupportArtikelJN")) Then Continue For
                                    iteminstance.SupportArtikelJN = CInt(dc.Reader.Item("SupportArtikelJN"))
                                Case "USER"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("User")) Then Continue For
                                    iteminstance.User = dc.Reader.Item("User").ToString
                                Case "SERIENNUMMER"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Seriennummer")) Then Continue For
                                    iteminstance.Seriennummer = dc.Reader.Item("Seriennummer").ToString
                                Case "TSTAMP"
                                    ' Same NULL rule as the other cases. It is written as a single
                                    ' If because it is the last statement in its Case.
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then iteminstance.TStamp = dc.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Records on each item the database it was read from.
                    iteminstance.Database = Datenbank
                    ret.Add(iteminstance)
                End While
            End If
        End Using

        Return ret

    End Function

#End Region

#Region " Update "
    '''<summary>
    ''' Speichert Daten in der Datenbank und hängt ggf. an.
    '''</summary>
    ''' <param name="AnlegenWennNeu">True wenn ein Datensatz angelegt werden soll, falls er noch nicht vorhanden ist.</param>
    ''' <param name="Datenbank">Datenbankname aus dem utils-Objekt.([utils].datenbanken.ConnectionString)</param>
    Public Overloads Function Update(ByVal AnlegenWennNeu As Boolean, _
                                     ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Looks up the current Nummer before anything changes. While Nummer is still -1 this
        ' lookup usually finds nothing, which leads into the insert branch when AnlegenWennNeu is
        ' True.
        Dim bExistiertBereits As Boolean = altatec.Database.MySql.existsRecord("tempsupportartikel", "Nummer", Me.Nummer, Datenbank)
        Dim m_strSQL As String = String.Empty
        ' The insert path runs only when the row is missing and creation is allowed. Every other
        ' case issues an UPDATE, including a missing row with AnlegenWennNeu False, and that
        ' UPDATE then matches no row.
        If Not bExistiertBereits And AnlegenWennNeu Then
            'Einfügen mit AutoIncrement-ID
            If Nummer = -1 Then
                ' Draws a new key for this table from ZählerID. When Datenbank is Nothing, a new
                ' default Database instance supplies the number, while the statement below still
                ' goes to the original Datenbank.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempsupportartikel")
            End If
            ' TStamp is absent from the column list, so the insert gives it no value. Text passes
            ' through SqlText inside quotes. A Nothing property becomes '' because VB
            ' concatenation treats Nothing as an empty string, so it is stored as empty text, not
            ' NULL. Numbers are written unquoted through CStr.
            m_strSQL = "INSERT INTO tempsupportartikel(" _
                     & "Nummer, " _
                     & "QuellMenge, " _
                     & "ZugeordneteMenge, " _
                     & "ArtikelNummerKunde, " _
                     & "Artikelbezeichnung, " _
                     & "SupportArtikelJN, " _
                     & "User, " _
                     & "Seriennummer" _
                     & ") VALUES (" _
                     & CStr(Nummer) & ", " _
                     & CStr(QuellMenge) & ", " _
                     & CStr(ZugeordneteMenge) & ", " _
                     & "'" & SqlText(ArtikelNummerKunde) & "', " _
                     & "'" & SqlText(Artikelbezeichnung) & "', " _
                     & CStr(SupportArtikelJN) & ", " _
                     & "'" & SqlText(User) & "', " _
                     & "'" & SqlText(Seriennummer) & "');"
        Else
            ' Rewrites every column except TStamp for the row whose Nummer equals the current
            ' value. Nummer is set to itself, so this path never changes a key.
            m_strSQL = "UPDATE tempsupportartikel SET " _
                     & "Nummer = " & CStr(Nummer) & ", " _
                     & "QuellMenge = " & CStr(QuellMenge) & ", " _
                     & "ZugeordneteMenge = " & CStr(ZugeordneteMenge) & ", " _
                     & "ArtikelNummerKunde = '" & SqlText(ArtikelNummerKunde) & "', " _
                     & "Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " _
                     & "SupportArtikelJN = " & CStr(SupportArtikelJN) & ", " _
                     & "User = '" & SqlText(User) & "', " _
                     & "Seriennummer = '" & SqlText(Seriennummer) & "' WHERE " _
                     & "Nummer = " & CStr(Nummer) & ";"
        End If
        ' Convert.ToBoolean maps a numeric result of 0 to False and every other number to True, so
        ' a zero from ExecuteNonQuery is returned as False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(m_strSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Escapes text for use inside a quoted MySQL literal, so an embedded quote or backslash cannot
    ''' end the literal early. Nothing is returned unchanged and left to the concatenation in
    ''' Update.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return wert
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

#End Region

#Region " Delete "
    '''<summary>
    '''Löscht den aktuell geladenen Datensatz
    '''</summary>
    ''' <param name="Datenbank">Datenbankname aus dem BerechtigungsObjekt.([utils].datenbanken.ConnectionString)</param>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Targets every row whose Nummer equals the current value, with no existence check first.
        ' For an object never saved, Nummer is still -1. The result is converted the same way as
        ' in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempsupportartikel WHERE " _
                      & "Nummer = " & CStr(Nummer), Datenbank))
    End Function
#End Region

#End Region


End Class
