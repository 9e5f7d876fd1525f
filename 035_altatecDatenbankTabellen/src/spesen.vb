Imports System.Collections.ObjectModel
Imports altatec.Options
Imports altatec.Database


''' <summary>
''' Holds one row of the spesen table as a bindable entity, and moves rows between that table and
''' such objects. Every property setter stores its value and then raises a change notification.
''' Getspesen builds a SELECT from a column list and filter given by the caller. It creates one
''' object per result row, copies the non-null columns into it and records the database it came
''' from. Update chooses INSERT or UPDATE by checking whether a row with the current Nummer exists,
''' and Delete removes the row with that Nummer. Nummer is the key all three use, and its start
''' value -1 marks an object that has no number yet.
''' </summary>
Public Class spesen
    Inherits altatec.MVVM.EntitieBase

#Region "Fields"
    ''' <summary>
    ''' -1 marks an entity without a key. Update replaces it with a new counter value only on the
    ''' insert path, and only after the existence check has already run with -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Datum As Date
    Private _Von As String
    Private _Bis As String
    Private _Betrag As Double
    Private _Ort As String
    Private _Kundennummer As Long
    Private _Belegnummer As String
    Private _Belegart As String
    Private _Mitarbeiter As String
    Private _UebernachtungJN As Integer
    Private _FruehstueckJN As Integer
    Private _Land As String
    Private _dblUebernachtung As Double
    Private _dblFruehstueck As Double
    Private _dblFruehstueckProzent As Double
    Private _Projektnummer As String
    ''' <summary>
    ''' Filled only when reading. Both SQL statements in Update leave this column out, so saving an
    ''' object never changes the stored TStamp.
    ''' </summary>
    Private _TStamp As Date
    Private _dblSpesen As Double
    Private _dblFruehstueckWert As Double
    Private _Gedruckt As Integer
#End Region

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 until something assigns it. Getspesen
    ''' uses this constructor and then fills only the columns it actually reads and finds non-null.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so no change notification is raised while the object is
    ''' built, unlike assignments through the properties. The parameter order matches the ordinals 0
    ''' to 20 that the "*" branch of Getspesen uses for its null checks.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal datum As System.DateTime, ByVal von As String, ByVal bis As String, ByVal betrag As Double, ByVal ort As String, ByVal kundennummer As Long, ByVal belegnummer As String, ByVal belegart As String, ByVal mitarbeiter As String, ByVal uebernachtungjn As Integer, ByVal fruehstueckjn As Integer, ByVal land As String, ByVal dbluebernachtung As Double, ByVal dblfruehstueck As Double, ByVal dblfruehstueckprozent As Double, ByVal projektnummer As String, ByVal tstamp As System.DateTime, ByVal dblspesen As Double, ByVal dblfruehstueckwert As Double, ByVal gedruckt As Integer)
        Me._Nummer = nummer
        Me._Datum = datum
        Me._Von = von
        Me._Bis = bis
        Me._Betrag = betrag
        Me._Ort = ort
        Me._Kundennummer = kundennummer
        Me._Belegnummer = belegnummer
        Me._Belegart = belegart
        Me._Mitarbeiter = mitarbeiter
        Me._UebernachtungJN = uebernachtungjn
        Me._FruehstueckJN = fruehstueckjn
        Me._Land = land
        Me._dblUebernachtung = dbluebernachtung
        Me._dblFruehstueck = dblfruehstueck
        Me._dblFruehstueckProzent = dblfruehstueckprozent
        Me._Projektnummer = projektnummer
        Me._TStamp = tstamp
        Me._dblSpesen = dblspesen
        Me._dblFruehstueckWert = dblfruehstueckwert
        Me._Gedruckt = gedruckt
    End Sub



#Region "Properties"
    ''' <summary>
    ''' Each property follows this pattern. The setter stores the value and then passes the
    ''' property's own name to NotifyPropertyChanged. It does not compare against the old value, so
    ''' assigning an unchanged value still notifies. Renaming a property means renaming its string
    ''' as well.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' Update assigns through this setter when it draws a new number, so listeners also see
            ' the key change on insert.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Datum As Date
        Get
            Return _Datum
        End Get
        Set(value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property
    Public Property Von As String
        Get
            Return _Von
        End Get
        Set(value As String)
            _Von = value
            NotifyPropertyChanged("Von")
        End Set
    End Property
    Public Property Bis As String
        Get
            Return _Bis
        End Get
        Set(value As String)
            _Bis = value
            NotifyPropertyChanged("Bis")
        End Set
    End Property
    Public Property Betrag As Double
        Get
            Return _Betrag
        End Get
        Set(value As Double)
            _Betrag = value
            NotifyPropertyChanged("Betrag")
        End Set
    End Property
    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property
    Public Property Kundennummer As Long
        Get
            Return _Kundennummer
        End Get
        Set(value As Long)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property
    Public Property Belegnummer As String
        Get
            Return _Belegnummer
        End Get
        Set(value As String)
            _Belegnummer = value
            NotifyPropertyChanged("Belegnummer")
        End Set
    End Property
    Public Property Belegart As String
        Get
            Return _Belegart
        End Get
        Set(value As String)
            _Belegart = value
            NotifyPropertyChanged("Belegart")
        End Set
    End Property
    Public Property Mitarbeiter As String
        Get
            Return _Mitarbeiter
        End Get
        Set(value As String)
            _Mitarbeiter = value
            NotifyPropertyChanged("Mitarbeiter")
        End Set
    End Property
    Public Property UebernachtungJN As Integer
        Get
            Return _UebernachtungJN
        End Get
        Set(value As Integer)
            _UebernachtungJN = value
            NotifyPropertyChanged("UebernachtungJN")
        End Set
    End Property
    Public Property FruehstueckJN As Integer
        Get
            Return _FruehstueckJN
        End Get
        Set(value As Integer)
            _FruehstueckJN = value
            NotifyPropertyChanged("FruehstueckJN")
        End Set
    End Property
    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property
    Public Property dblUebernachtung As Double
        Get
            Return _dblUebernachtung
        End Get
        Set(value As Double)
            _dblUebernachtung = value
            NotifyPropertyChanged("dblUebernachtung")
        End Set
    End Property
    Public Property dblFruehstueck As Double
        Get
            Return _dblFruehstueck
        End Get
        Set(value As Double)
            _dblFruehstueck = value
            NotifyPropertyChanged("dblFruehstueck")
        End Set
    End Property
    Public Property dblFruehstueckProzent As Double
        Get
            Return _dblFruehstueckProzent
        End Get
        Set(value As Double)
            _dblFruehstueckProzent = value
            NotifyPropertyChanged("dblFruehstueckProzent")
        End Set
    End Property
    Public Property Projektnummer As String
        Get
            Return _Projektnummer
        End Get
        Set(value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property dblSpesen As Double
        Get
            Return _dblSpesen
        End Get
        Set(value As Double)
            _dblSpesen = value
            NotifyPropertyChanged("dblSpesen")
        End Set
    End Property
    Public Property dblFruehstueckWert As Double
        Get
            Return _dblFruehstueckWert
        End Get
        Set(value As Double)
            _dblFruehstueckWert = value
            NotifyPropertyChanged("dblFruehstueckWert")
        End Set
    End Property
    Public Property Gedruckt As Integer
        Get
            Return _Gedruckt
        End Get
        Set(value As Integer)
            _Gedruckt = value
            NotifyPropertyChanged("Gedruckt")
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs a SELECT on the spesen table and returns one new entity per result row. sFelder goes
    ''' into the SQL unchanged and is also parsed to decide which properties to fill.
    ''' WhereBediengung, when not empty, is appended after WHERE as it is. The method does not read
    ''' or change the instance it is called on.
    ''' </summary>
    Public Function Getspesen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of spesen)

        Dim ListerErgebnis As New ObservableCollection(Of altatec.Datenbank.Tabellen.spesen)
        Call altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty

        ' Builds the column list that the Select Case below compares against. It is upper-cased,
        ' any "SPESEN." table prefix is removed, and it is split on commas. For example
        ' "spesen.Nummer, Betrag" becomes "NUMMER" and " BETRAG", and Trim later drops the leading
        ' space.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("SPESEN.", ""), ",")


        ' In VB a string that is Nothing also compares equal to String.Empty with =, so Nothing
        ' and "" both produce a query without a WHERE clause.
        If WhereBediengung = String.Empty Then
            sSQL = "SELECT " & sFelder & " FROM spesen;"
        Else
            sSQL = "SELECT " & sFelder & " FROM spesen WHERE " & WhereBediengung & "; "
        End If

        Using cn As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped and an empty collection is returned.
            If cn.Reader.HasRows Then
                Do While cn.Reader.Read
                    Dim Eintrag As spesen = New spesen()

                    ' Only the exact string "*" takes this branch. " * " or "spesen.*" go to the
                    ' split path instead, where "*" matches no Case, so each entity keeps only
                    ' default values and Nummer stays -1.
                    If sFelder = "*" Then


                        ' The null checks here use fixed ordinals 0 to 20, while the values are
                        ' read by column name. This requires the table's columns to be in exactly
                        ' this order, or a null check would test a different column than the one
                        ' being read. A NULL column leaves the property at its default.
                        If Not cn.Reader.IsDBNull(0) Then Eintrag.Nummer = CLng(cn.Reader("Nummer"))
                        If Not cn.Reader.IsDBNull(1) Then Eintrag.Datum = cn.Reader.GetDateTime("Datum")
                        If Not cn.Reader.IsDBNull(2) Then Eintrag.Von = cn.Reader("Von").ToString
                        If Not cn.Reader.IsDBNull(3) Then Eintrag.Bis = cn.Reader("Bis").ToString
                        If Not cn.Reader.IsDBNull(4) Then Eintrag.Betrag = CDbl(cn.Reader("Betrag"))
                        If Not cn.Reader.IsDBNull(5) Then Eintrag.Ort = cn.Reader("Ort").ToString
                        If Not cn.Reader.IsDBNull(6) Then Eintrag.Kundennummer = CLng(cn.Reader("Kundennummer"))
                        If Not cn.Reader.IsDBNull(7) Then Eintrag.Belegnummer = cn.Reader("Belegnummer").ToString
                        If Not cn.Reader.IsDBNull(8) Then Eintrag.Belegart = cn.Reader("Belegart").ToString
                        If Not cn.Reader.IsDBNull(9) Then Eintrag.Mitarbeiter = cn.Reader("Mitarbeiter").ToString
                        If Not cn.Reader.IsDBNull(10) Then Eintrag.UebernachtungJN = CInt(cn.Reader("UebernachtungJN"))
                        If Not cn.Reader.IsDBNull(11) Then Eintrag.FruehstueckJN = CInt(cn.Reader("FruehstueckJN"))
                        If Not cn.Reader.IsDBNull(12) Then Eintrag.Land = cn.Reader("Land").ToString
                        If Not cn.Reader.IsDBNull(13) Then Eintrag.dblUebernachtung = CDbl(cn.Reader("dblUebernachtung"))
                        If Not cn.Reader.IsDBNull(14) Then Eintrag.dblFruehstueck = CDbl(cn.Reader("dblFruehstueck"))
                        If Not cn.Reader.IsDBNull(15) Then Eintrag.dblFruehstueckProzent = CDbl(cn.Reader("dblFruehstueckProzent"))
                        If Not cn.Reader.IsDBNull(16) Then Eintrag.Projektnummer = cn.Reader("Projektnummer").ToString
                        If Not cn.Reader.IsDBNull(17) Then Eintrag.TStamp = cn.Reader.GetDateTime("TStamp")
                        If Not cn.Reader.IsDBNull(18) Then Eintrag.dblSpesen = CDbl(cn.Reader("dblSpesen"))
                        If Not cn.Reader.IsDBNull(19) Then Eintrag.dblFruehstueckWert = CDbl(cn.Reader("dblFruehstueckWert"))
                        If Not cn.Reader.IsDBNull(20) Then Eintrag.Gedruckt = CInt(cn.Reader("Gedruckt"))
                    Else
                        ' Only the listed columns are read. A name that matches no Case, such as
                        ' an alias or an expression, is skipped silently. A listed column is found
                        ' only if the query returned it under that same name, otherwise GetOrdinal
                        ' cannot resolve it.
                        For Each sAktuellesFeld As String In Felder

                            Select Case sAktuellesFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name for the null check, so
                                    ' the position of a field within sFelder does not matter.
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Nummer")) Then Eintrag.Nummer = CLng(cn.Reader("Nummer"))
                                Case "DATUM"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Datum")) Then Eintrag.Datum = cn.Reader.GetDateTime("Datum")
                                Case "VON"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Von")) Then Eintrag.Von = cn.Reader("Von").ToString
                                Case "BIS"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bis")) Then Eintrag.Bis = cn.Reader("Bis").ToString
                                Case "BETRAG"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Betrag")) Then Eintrag.Betrag = CDbl(cn.Reader("Betrag"))
                                Case "ORT"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Ort")) Then Eintrag.Ort = cn.Reader("Ort").ToString
                                Case "KUNDENNUMMER"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kundennummer")) Then Eintrag.Kundennummer = CLng(cn.Reader("Kundennummer"))
                                Case "BELEGNUMMER"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Belegnummer")) Then Eintrag.Belegnummer = cn.Reader("Belegnummer").ToString
                                Case "BELEGART"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Belegart")) Then Eintrag.Belegart = cn.Reader("Belegart").ToString
                                Case "MITARBEITER"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mitarbeiter")) Then Eintrag.Mitarbeiter = cn.Reader("Mitarbeiter").ToString
                                Case "UEBERNACHTUNGJN"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("UebernachtungJN")) Then Eintrag.UebernachtungJN = CInt(cn.Reader("UebernachtungJN"))
                                Case "FRUEHSTUECKJN"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("FruehstueckJN")) Then Eintrag.FruehstueckJN = CInt(cn.Reader("FruehstueckJN"))
                                Case "LAND"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Land")) Then Eintrag.Land = cn.Reader("Land").ToString
                                Case "DBLUEBERNACHTUNG"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblUebernachtung")) Then Eintrag.dblUebernachtung = CDbl(cn.Reader("dblUebernachtung"))
                                Case "DBLFRUEHSTUECK"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblFruehstueck")) Then Eintrag.dblFruehstueck = CDbl(cn.Reader("dblFruehstueck"))
                                Case "DBLFRUEHSTUECKPROZENT"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblFruehstueckProzent")) Then Eintrag.dblFruehstueckProzent = CDbl(cn.Reader("dblFruehstueckProzent"))
                                Case "PROJEKTNUMMER"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Projektnummer")) Then Eintrag.Projektnummer = cn.Reader("Projektnummer").ToString
                                Case "TSTAMP"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("TStamp")) Then Eintrag.TStamp = cn.Reader.GetDateTime("TStamp")
                                Case "DBLSPESEN"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblSpesen")) Then Eintrag.dblSpesen = CDbl(cn.Reader("dblSpesen"))
                                Case "DBLFRUEHSTUECKWERT"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblFruehstueckWert")) Then Eintrag.dblFruehstueckWert = CDbl(cn.Reader("dblFruehstueckWert"))
                                Case "GEDRUCKT"
                                    If Not cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Gedruckt")) Then Eintrag.Gedruckt = CInt(cn.Reader("Gedruckt"))
                            End Select

                        Next
                    End If
                    ' Each entity records the database it was loaded from in the inherited
                    ' Database property. This happens even when no column was filled.
                    Eintrag.Database = Datenbank
                    ListerErgebnis.Add(Eintrag)
                Loop
            End If
        End Using

        Return ListerErgebnis
    End Function

    ''' <summary>
    ''' Aktualisiert oder Erstellt einen Datensatz
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn True wird der Datensatz angelegt, falls er noch nicht existiert.</param>
    ''' <param name="Datenbank">Die Zieldatenbank</param>

    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked with the current Nummer before any new number is drawn, so a new
        ' object is looked up with -1.
        Dim existiert As Boolean = altatec.Database.MySql.existsRecord("spesen", "Nummer", Nummer, Datenbank)
        Dim sqlQuery As String = String.Empty

        ' The insert path needs both a missing row and AnlegenWennNeu = True. Every other case
        ' takes the UPDATE path, including a missing row with AnlegenWennNeu False, where the
        ' UPDATE then matches no row.
        If existiert = False And AnlegenWennNeu Then
            ' If Datenbank is Nothing, a new Database object supplies the counter. A Nummer other
            ' than -1 is inserted as it is, so a caller can choose the key of a new row.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("spesen")
            ' Text values go through SqlText inside single quotes, doubles through SqlZahl and the
            ' date through SqlDatum. Long and Integer values are concatenated directly. TStamp is
            ' not in the column list, so the database decides its value on insert.
            sqlQuery = "INSERT INTO spesen(Nummer, Datum, Von, Bis, Betrag, Ort, Kundennummer, Belegnummer, Belegart, Mitarbeiter, UebernachtungJN, FruehstueckJN, Land, dblUebernachtung, dblFruehstueck, dblFruehstueckProzent, Projektnummer, dblSpesen, dblFruehstueckWert, Gedruckt) VALUES (" & Nummer & ", '" & SqlDatum(Datum) & "', '" & SqlText(Von) & "', '" & SqlText(Bis) & "', " & SqlZahl(Betrag) & ", '" & SqlText(Ort) & "', " & Kundennummer & ", '" & SqlText(Belegnummer) & "', '" & SqlText(Belegart) & "', '" & SqlText(Mitarbeiter) & "', " & UebernachtungJN & ", " & FruehstueckJN & ", '" & SqlText(Land) & "', " & SqlZahl(dblUebernachtung) & ", " & SqlZahl(dblFruehstueck) & ", " & SqlZahl(dblFruehstueckProzent) & ", '" & SqlText(Projektnummer) & "', " & SqlZahl(dblSpesen) & ", " & SqlZahl(dblFruehstueckWert) & ", " & Gedruckt & ");"
        Else
            ' Writes every column except TStamp. Nummer is set to its own value and also used in
            ' WHERE, so this statement cannot move a row to a different key.
            sqlQuery = "UPDATE spesen SET Nummer = " & Nummer & ", Datum = '" & SqlDatum(Datum) & "', Von = '" & SqlText(Von) & "', Bis = '" & SqlText(Bis) & "', Betrag = " & SqlZahl(Betrag) & ", Ort = '" & SqlText(Ort) & "', Kundennummer = " & Kundennummer & ", Belegnummer = '" & SqlText(Belegnummer) & "', Belegart = '" & SqlText(Belegart) & "', Mitarbeiter = '" & SqlText(Mitarbeiter) & "', UebernachtungJN = " & UebernachtungJN & ", FruehstueckJN = " & FruehstueckJN & ", Land = '" & SqlText(Land) & "', dblUebernachtung = " & SqlZahl(dblUebernachtung) & ", dblFruehstueck = " & SqlZahl(dblFruehstueck) & ", dblFruehstueckProzent = " & SqlZahl(dblFruehstueckProzent) & ", Projektnummer = '" & SqlText(Projektnummer) & "', dblSpesen = " & SqlZahl(dblSpesen) & ", dblFruehstueckWert = " & SqlZahl(dblFruehstueckWert) & ", Gedruckt = " & Gedruckt & " WHERE Nummer = " & Nummer & ";"
        End If
        ' The result is converted with Convert.ToBoolean, so a numeric 0 gives False and any other
        ' number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sqlQuery, Datenbank))



    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so a text property that was never set is stored as ''
    ''' rather than NULL. The Global. prefix is needed because the imported namespace has its own
    ''' member named MySql, which would otherwise hide the library's MySql namespace. EscapeString
    ''' escapes quotes and backslashes so the value stays inside the quotes the callers put around
    ''' it.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Löscht den Datensatz
    ''' </summary>
    ''' <param name="Datenbank">Die Datenbank, aus der gelöscht werden soll.</param>
    ''' <returns>True wenn erfolgreich.</returns>

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Deletes by the current Nummer only. An object that was never saved still has -1 and
        ' matches only a row keyed -1. The result is turned into a Boolean the same way as in
        ' Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM spesen WHERE Nummer = " & Nummer, Datenbank))


    End Function

End Class
