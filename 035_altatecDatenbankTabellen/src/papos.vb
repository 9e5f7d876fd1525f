Imports altatec.Database.DisposableContainer
Imports altatec.Database.MySql
Imports altatec.Database.Database
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Collections.ObjectModel

''' <summary>
''' Entity for one row of the papos table. Each property mirrors a column, and each setter raises a
''' change notification through the base class. The instance methods read, write and delete rows
''' with SQL built from these values.
''' </summary>
Public Class papos
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and the object counts as not yet
    ''' numbered when Update inserts it.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters it raises no change
    ''' notification for any of the nineteen values.
    ''' </summary>
    Sub New(nummer As Long, internepanummer As Long, interneartikelnummer As Long, artikelnummerkunde As String, artikelbezeichnung As String, mengeneinheit As String, menge As Double, gmenge As Double, stellplatz As String, bestand As Double, mbestand As Double, bemerkung As String, lagernummer As Long, bestandx As Double, bestandy As Double, lagerwert As Double, inventurwert As Double, tstamp As Date, hersteller As String) 'Wird später vielleicht noch gebraucht.
        _Nummer = nummer
        _InternePANummer = internepanummer
        _InterneArtikelnummer = interneartikelnummer
        _ArtikelnummerKunde = artikelnummerkunde
        _Artikelbezeichnung = artikelbezeichnung
        _MengenEinheit = mengeneinheit
        _Menge = menge
        _GMenge = gmenge
        _Stellplatz = stellplatz
        _Bestand = bestand
        _MBestand = mbestand
        _Bemerkung = bemerkung
        _LagerNummer = lagernummer
        _BestandX = bestandx
        _BestandY = bestandy
        _Lagerwert = lagerwert
        _InventurWert = inventurwert
        _TStamp = tstamp
        _Hersteller = hersteller
    End Sub

    ''' <summary>
    ''' -1 is the value Update checks before an INSERT: while it holds, a fresh number is drawn from
    ''' the counter instead of writing -1 into the key column.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The string passed must match the property name exactly, here and in every setter
            ' below; a mismatch would notify listeners about a property that does not exist.
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _InternePANummer As Long
    Public Property InternePANummer() As Long
        Get
            Return _InternePANummer
        End Get
        Set(ByVal value As Long)
            _InternePANummer = value
            Me.NotifyPropertyChanged("InternePANummer")
        End Set
    End Property

    Private _InterneArtikelnummer As Long
    Public Property InterneArtikelnummer() As Long
        Get
            Return _InterneArtikelnummer
        End Get
        Set(ByVal value As Long)
            _InterneArtikelnummer = value
            Me.NotifyPropertyChanged("InterneArtikelnummer")
        End Set
    End Property

    Private _ArtikelnummerKunde As String
    Public Property ArtikelnummerKunde() As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(ByVal value As String)
            _ArtikelnummerKunde = value
            Me.NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property

    Private _Artikelbezeichnung As String
    Public Property Artikelbezeichnung() As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            _Artikelbezeichnung = value
            Me.NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    Private _MengenEinheit As String
    Public Property MengenEinheit() As String
        Get
            Return _MengenEinheit
        End Get
        Set(ByVal value As String)
            _MengenEinheit = value
            Me.NotifyPropertyChanged("MengenEinheit")
        End Set
    End Property

    Private _Menge As Double
    Public Property Menge() As Double
        Get
            Return _Menge
        End Get
        Set(ByVal value As Double)
            _Menge = value
            Me.NotifyPropertyChanged("Menge")
        End Set
    End Property

    Private _GMenge As Double
    Public Property GMenge() As Double
        Get
            Return _GMenge
        End Get
        Set(ByVal value As Double)
            _GMenge = value
            Me.NotifyPropertyChanged("GMenge")
        End Set
    End Property

    Private _Stellplatz As String
    Public Property Stellplatz() As String
        Get
            Return _Stellplatz
        End Get
        Set(ByVal value As String)
            _Stellplatz = value
            Me.NotifyPropertyChanged("Stellplatz")
        End Set
    End Property

    Private _Bestand As Double
    Public Property Bestand() As Double
        Get
            Return _Bestand
        End Get
        Set(ByVal value As Double)
            _Bestand = value
            Me.NotifyPropertyChanged("Bestand")
        End Set
    End Property

    Private _MBestand As Double
    Public Property MBestand() As Double
        Get
            Return _MBestand
        End Get
        Set(ByVal value As Double)
            _MBestand = value
            Me.NotifyPropertyChanged("MBestand")
        End Set
    End Property

    Private _Bemerkung As String
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            Me.NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Private _LagerNummer As Long
    Public Property LagerNummer() As Long
        Get
            Return _LagerNummer
        End Get
        Set(ByVal value As Long)
            _LagerNummer = value
            Me.NotifyPropertyChanged("LagerNummer")
        End Set
    End Property

    Private _BestandX As Double
    Public Property BestandX() As Double
        Get
            Return _BestandX
        End Get
        Set(ByVal value As Double)
            _BestandX = value
            Me.NotifyPropertyChanged("BestandX")
        End Set
    End Property

    Private _BestandY As Double
    Public Property BestandY() As Double
        Get
            Return _BestandY
        End Get
        Set(ByVal value As Double)
            _BestandY = value
            Me.NotifyPropertyChanged("BestandY")
        End Set
    End Property

    Private _Lagerwert As Double
    Public Property Lagerwert() As Double
        Get
            Return _Lagerwert
        End Get
        Set(ByVal value As Double)
            _Lagerwert = value
            Me.NotifyPropertyChanged("Lagerwert")
        End Set
    End Property

    Private _InventurWert As Double
    Public Property InventurWert() As Double
        Get
            Return _InventurWert
        End Get
        Set(ByVal value As Double)
            _InventurWert = value
            Me.NotifyPropertyChanged("InventurWert")
        End Set
    End Property

    Private _TStamp As Date
    ''' <summary>
    ''' Getpapos fills this from the reader, but neither the INSERT nor the UPDATE in Update writes
    ''' it, so a changed value is not stored by this class.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Private _Hersteller As String
    Public Property Hersteller() As String
        Get
            Return _Hersteller
        End Get
        Set(ByVal value As String)
            _Hersteller = value
            Me.NotifyPropertyChanged("Hersteller")
        End Set
    End Property

    ''' <summary>
    ''' Builds a SELECT on papos, runs it against Datenbank and returns one new papos per row; the
    ''' instance it is called on is neither read nor changed, so any papos object can serve. sFelder
    ''' is either "*" or a comma-separated column list, and WhereBediengung is inserted as given
    ''' after WHERE, so it must already be valid SQL.
    ''' </summary>
    Public Function Getpapos(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of papos)
        Dim erg As New System.Collections.ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.papos)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Column names for the field-list branch are upper-cased, stripped of a "PAPOS." table
        ' prefix and split at commas; e.g. "papos.Menge, Bestand" becomes "MENGE" and " BESTAND",
        ' and the leading blank is trimmed in the Select Case below.
        Dim TabellenKomponenten() As String = Split(sFelder.ToUpper.Replace("PAPOS" & ".", ""), ",")
        If sFelder = "*" Then
            ' An empty condition leaves out the WHERE clause; in VB a Nothing string also compares
            ' equal to String.Empty, so Nothing takes the same path.
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM papos;"
            Else
                sql = String.Format("SELECT * FROM papos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM papos;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM papos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This assignment sets the text that is actually executed; for sFelder "*" it gives the
        ' same statement as above, e.g. "SELECT * FROM papos WHERE Menge > 0; ".
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM papos;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM papos WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container when the block ends, also when reading a row
        ' throws.
        Using container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            ' With no rows the loop is skipped and an empty collection is returned rather than
            ' Nothing.
            If container.Reader.HasRows Then
                Do While container.Reader.Read
                    Dim entitie As New altatec.Datenbank.Tabellen.papos()
                    ' With "*" the NULL checks use the fixed ordinals 0 to 18 while values are
                    ' read by name, so this branch depends on the table's columns being in the
                    ' order Nummer through Hersteller. A reordered table would test one column for
                    ' NULL and then read another.
                    If sFelder = "*" Then
                        ' NULL columns are skipped, so the property keeps its default (Nummer -1,
                        ' numbers 0, strings Nothing). The Object from the reader is converted
                        ' implicitly to Long or Double, and each assignment goes through the
                        ' setter and raises its notification.
                        If Not container.Reader.IsDBNull(0) Then entitie.Nummer = container.Reader("Nummer")
                        If Not container.Reader.IsDBNull(1) Then entitie.InternePANummer = container.Reader("InternePANummer")
                        If Not container.Reader.IsDBNull(2) Then entitie.InterneArtikelnummer = container.Reader("InterneArtikelnummer")
                        If Not container.Reader.IsDBNull(3) Then entitie.ArtikelnummerKunde = container.Reader("ArtikelnummerKunde").ToString
                        If Not container.Reader.IsDBNull(4) Then entitie.Artikelbezeichnung = container.Reader("Artikelbezeichnung").ToString
                        If Not container.Reader.IsDBNull(5) Then entitie.MengenEinheit = container.Reader("MengenEinheit").ToString
                        If Not container.Reader.IsDBNull(6) Then entitie.Menge = container.Reader("Menge")
                        If Not container.Reader.IsDBNull(7) Then entitie.GMenge = container.Reader("GMenge")
                        If Not container.Reader.IsDBNull(8) Then entitie.Stellplatz = container.Reader("Stellplatz").ToString
                        If Not container.Reader.IsDBNull(9) Then entitie.Bestand = container.Reader("Bestand")
                        If Not container.Reader.IsDBNull(10) Then entitie.MBestand = container.Reader("MBestand")
                        If Not container.Reader.IsDBNull(11) Then entitie.Bemerkung = container.Reader("Bemerkung").ToString
                        If Not container.Reader.IsDBNull(12) Then entitie.LagerNummer = container.Reader("LagerNummer")
                        If Not container.Reader.IsDBNull(13) Then entitie.BestandX = container.Reader("BestandX")
                        If Not container.Reader.IsDBNull(14) Then entitie.BestandY = container.Reader("BestandY")
                        If Not container.Reader.IsDBNull(15) Then entitie.Lagerwert = container.Reader("Lagerwert")
                        If Not container.Reader.IsDBNull(16) Then entitie.InventurWert = container.Reader("InventurWert")
                        If Not container.Reader.IsDBNull(17) Then entitie.TStamp = container.Reader.GetDateTime("TStamp")
                        If Not container.Reader.IsDBNull(18) Then entitie.Hersteller = container.Reader("Hersteller").ToString
                    Else
                        ' Only names from the parsed list are read. A name matching no Case is
                        ' ignored, and columns not requested keep their defaults; e.g. a list
                        ' without NUMMER leaves every entity at Nummer -1.
                        For Each item As String In TabellenKomponenten
                            ' Select Case compares strings with case sensitivity against
                            ' upper-case labels, which is why the list was upper-cased before
                            ' splitting.
                            Select Case item.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name, so the order of
                                    ' names in sFelder does not matter here, unlike in the "*"
                                    ' branch.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then entitie.Nummer = container.Reader("Nummer")
                                Case "INTERNEPANUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InternePANummer")) Then entitie.InternePANummer = container.Reader("InternePANummer")
                                Case "INTERNEARTIKELNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InterneArtikelnummer")) Then entitie.InterneArtikelnummer = container.Reader("InterneArtikelnummer")
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelnummerKunde")) Then entitie.ArtikelnummerKunde = container.Reader("ArtikelnummerKunde").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Artikelbezeichnung")) Then entitie.Artikelbezeichnung = container.Reader("Artikelbezeichnung").ToString
                                Case "MENGENEINHEIT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MengenEinheit")) Then entitie.MengenEinheit = container.Reader("MengenEinheit").ToString
                                Case "MENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Menge")) Then entitie.Menge = container.Reader("Menge")
                                Case "GMENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GMenge")) Then entitie.GMenge = container.Reader("GMenge")
                                Case "STELLPLATZ"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Stellplatz")) Then entitie.Stellplatz = container.Reader("Stellplatz").ToString
                                Case "BESTAND"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestand")) Then entitie.Bestand = container.Reader("Bestand")
                                Case "MBESTAND"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MBestand")) Then entitie.MBestand = container.Reader("MBestand")
                                Case "BEMERKUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bemerkung")) Then entitie.Bemerkung = container.Reader("Bemerkung").ToString
                                Case "LAGERNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LagerNummer")) Then entitie.LagerNummer = container.Reader("LagerNummer")
                                Case "BESTANDX"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BestandX")) Then entitie.BestandX = container.Reader("BestandX")
                                Case "BESTANDY"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BestandY")) Then entitie.BestandY = container.Reader("BestandY")
                                Case "LAGERWERT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lagerwert")) Then entitie.Lagerwert = container.Reader("Lagerwert")
                                Case "INVENTURWERT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InventurWert")) Then entitie.InventurWert = container.Reader("InventurWert")
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then entitie.TStamp = container.Reader.GetDateTime("TStamp")
                                Case "HERSTELLER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Hersteller")) Then entitie.Hersteller = container.Reader("Hersteller").ToString
                            End Select
                        Next
                    End If
                    ' Each entity is tagged with the Database object it was read from before it is
                    ' added.
                    entitie.Database = Datenbank
                    erg.Add(entitie)
                Loop
            End If
        End Using
        Return erg
    End Function

    ''' <summary>
    ''' Writes every column except TStamp back to papos, as one INSERT or as one UPDATE keyed on
    ''' Nummer, and reports the outcome as a Boolean.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' Neu holds existsRecord's answer for the current Nummer. The INSERT is chosen only when
        ' this is False and AnlegenWennNeu is True; every other combination sends the UPDATE.
        Dim Neu As Boolean = altatec.Database.MySql.existsRecord("papos", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty
        If Not Neu And AnlegenWennNeu Then
            ' An object still at Nummer -1 gets its key from ZählerID before the INSERT. If
            ' Datenbank is Nothing, a new Database object is used for that call, and the
            ' assignment raises a notification for Nummer.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("papos")
            ' Long values are concatenated as plain digits, Doubles go through SqlZahl, and
            ' strings are escaped by SqlText inside single quotes. A Nothing string concatenates
            ' as empty, so it is stored as '' rather than NULL.
            sql = "INSERT INTO papos(" & _
                  "Nummer, " & _
                  "InternePANummer, " & _
                  "InterneArtikelnummer, " & _
                  "ArtikelnummerKunde, " & _
                  "Artikelbezeichnung, " & _
                  "MengenEinheit, " & _
                  "Menge, " & _
                  "GMenge, " & _
                  "Stellplatz, " & _
                  "Bestand, " & _
                  "MBestand, " & _
                  "Bemerkung, " & _
                  "LagerNummer, " & _
                  "BestandX, " & _
                  "BestandY, " & _
                  "Lagerwert, " & _
                  "InventurWert, " & _
                  "Hersteller" & _
                                  ") VALUES (" & _
                  Nummer & ", " & _
                  InternePANummer & ", " & _
                  InterneArtikelnummer & ", " & _
                  "'" & SqlText(ArtikelnummerKunde) & "', " & _
                  "'" & SqlText(Artikelbezeichnung) & "', " & _
                  "'" & SqlText(MengenEinheit) & "', " & _
                  SqlZahl(Menge) & ", " & _
                  SqlZahl(GMenge) & ", " & _
                  "'" & SqlText(Stellplatz) & "', " & _
                  SqlZahl(Bestand) & ", " & _
                  SqlZahl(MBestand) & ", " & _
                  "'" & SqlText(Bemerkung) & "', " & _
                  LagerNummer & ", " & _
                  SqlZahl(BestandX) & ", " & _
                  SqlZahl(BestandY) & ", " & _
                  SqlZahl(Lagerwert) & ", " & _
                  SqlZahl(InventurWert) & ", " & _
                  "'" & SqlText(Hersteller) & "');"
        Else
            ' The WHERE uses the same Nummer as the SET, so this statement cannot move a row to a
            ' new key. If no row has that Nummer, no row changes.
            sql = "UPDATE papos SET " & _
                  "Nummer = " & Nummer & ", " & _
                  "InternePANummer = " & InternePANummer & ", " & _
                  "InterneArtikelnummer = " & InterneArtikelnummer & ", " & _
                  "ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', " & _
                  "Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " & _
                  "MengenEinheit = '" & SqlText(MengenEinheit) & "', " & _
                  "Menge = " & SqlZahl(Menge) & ", " & _
                  "GMenge = " & SqlZahl(GMenge) & ", " & _
                  "Stellplatz = '" & SqlText(Stellplatz) & "', " & _
                  "Bestand = " & SqlZahl(Bestand) & ", " & _
                  "MBestand = " & SqlZahl(MBestand) & ", " & _
                  "Bemerkung = '" & SqlText(Bemerkung) & "', " & _
                  "LagerNummer = " & LagerNummer & ", " & _
                  "BestandX = " & SqlZahl(BestandX) & ", " & _
                  "BestandY = " & SqlZahl(BestandY) & ", " & _
                  "Lagerwert = " & SqlZahl(Lagerwert) & ", " & _
                  "InventurWert = " & SqlZahl(InventurWert) & ", " & _
                  "Hersteller = '" & SqlText(Hersteller) & "' " & _
                  "WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean maps a numeric 0 to False and any other number to True. If
        ' ExecuteNonQuery returns the affected row count, an UPDATE that matches no row reports
        ' False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this object's. An object that was never numbered still
    ''' holds -1 and so targets Nummer = -1.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM papos WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Passes the value through MySqlHelper.EscapeString so that quotes and backslashes in it
    ''' cannot end the quoted SQL literal it is placed in; Nothing is returned unchanged as Nothing.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return Nothing
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
