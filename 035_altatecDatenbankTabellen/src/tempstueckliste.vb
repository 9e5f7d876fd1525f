Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Temporäre Tabelle für die Stückliste
''' </summary>
Public Class tempstueckliste
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and a later Update with AnlegenWennNeu
    ''' set will assign a fresh number before inserting.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so no change notifications fire while the object is
    ''' built; the emisno argument ends up in ALTATECNo.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, _
                   ByVal iartikelno As Long, _
                   ByVal artikelno As String, _
                   ByVal artbez As String, _
                   ByVal dblmenge As Double, _
                   ByVal dblbestand As Double, _
                   ByVal computername As String, _
                   ByVal mengeneinheit As String, _
                   ByVal ihauptartikelno As Long, _
                   ByVal emisno As Long, _
                   ByVal posnr As String, _
                   ByVal tstamp As DateTime)
        Me._Nummer = nummer
        Me._IArtikelNo = iartikelno
        Me._ArtikelNo = artikelno
        Me._ArtBez = artbez
        Me._dblMenge = dblmenge
        Me._dblBestand = dblbestand
        Me._Computername = computername
        Me._Mengeneinheit = mengeneinheit
        Me._IHauptArtikelNo = ihauptartikelno
        Me._ALTATECNo = emisno
        Me._POSNr = posnr
        Me._TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Starts at -1, which Update treats as "no number yet" and replaces before an INSERT; the
    ''' existence check, the UPDATE filter and Delete all use it as the row key. Each property below
    ''' stores its value and then raises a change notification under its own name.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _IArtikelNo As Long
    Public Property IArtikelNo() As Long
        Get
            Return Me._IArtikelNo
        End Get
        Set(ByVal value As Long)
            Me._IArtikelNo = value
            Me.NotifyPropertyChanged("IArtikelNo")
        End Set
    End Property

    Private _ArtikelNo As String
    Public Property ArtikelNo() As String
        Get
            Return Me._ArtikelNo
        End Get
        Set(ByVal value As String)
            Me._ArtikelNo = value
            Me.NotifyPropertyChanged("ArtikelNo")
        End Set
    End Property

    Private _ArtBez As String
    Public Property ArtBez() As String
        Get
            Return Me._ArtBez
        End Get
        Set(ByVal value As String)
            Me._ArtBez = value
            Me.NotifyPropertyChanged("ArtBez")
        End Set
    End Property

    Private _dblMenge As Double
    Public Property dblMenge() As Double
        Get
            Return Me._dblMenge
        End Get
        Set(ByVal value As Double)
            Me._dblMenge = value
            Me.NotifyPropertyChanged("dblMenge")
        End Set
    End Property

    Private _dblBestand As Double
    Public Property dblBestand() As Double
        Get
            Return Me._dblBestand
        End Get
        Set(ByVal value As Double)
            Me._dblBestand = value
            Me.NotifyPropertyChanged("dblBestand")
        End Set
    End Property

    Private _Computername As String
    Public Property Computername() As String
        Get
            Return Me._Computername
        End Get
        Set(ByVal value As String)
            Me._Computername = value
            Me.NotifyPropertyChanged("Computername")
        End Set
    End Property

    Private _Mengeneinheit As String
    Public Property Mengeneinheit() As String
        Get
            Return Me._Mengeneinheit
        End Get
        Set(ByVal value As String)
            Me._Mengeneinheit = value
            Me.NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property

    Private _IHauptArtikelNo As Long
    Public Property IHauptArtikelNo() As Long
        Get
            Return Me._IHauptArtikelNo
        End Get
        Set(ByVal value As Long)
            Me._IHauptArtikelNo = value
            Me.NotifyPropertyChanged("IHauptArtikelNo")
        End Set
    End Property

    ''' <summary>
    ''' Filled from the emisno constructor argument and, in a field list, from either name EMISNO or
    ''' ALTATECNO; every read and write in this class uses the ALTATECNo column.
    ''' </summary>
    Private _ALTATECNo As Long
    Public Property ALTATECNo() As Long
        Get
            Return Me._ALTATECNo
        End Get
        Set(ByVal value As Long)
            Me._ALTATECNo = value
            Me.NotifyPropertyChanged("ALTATECNo")
        End Set
    End Property

    Private _POSNr As String
    Public Property POSNr() As String
        Get
            Return Me._POSNr
        End Get
        Set(ByVal value As String)
            Me._POSNr = value
            Me.NotifyPropertyChanged("POSNr")
        End Set
    End Property

    ''' <summary>
    ''' Read back by Gettempstueckliste but absent from the INSERT and UPDATE column lists, so
    ''' Update leaves the stored value as it is.
    ''' </summary>
    Private _TStamp As DateTime
    Public Property TStamp() As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Runs one SELECT on tempstueckliste and turns each row into a new object; none of the calling
    ''' instance's own fields are used. sFelder is either "*" or a comma list of column names, and
    ''' WhereBediengung follows WHERE as given, an empty string meaning no filter. When nothing
    ''' matches, the result is an empty collection, not Nothing.
    ''' </summary>
    Public Function Gettempstueckliste(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of tempstueckliste)

        Dim _LIST As New ObservableCollection(Of tempstueckliste)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' This upper-cased copy without the table prefix only drives the mapping below, while the
        ' SQL keeps sFelder as written. Example: "tempstueckliste.Nummer, ArtBez" gives {"NUMMER",
        ' " ARTBEZ"}, and both match a Case after Trim.
        Dim tmpList() As String = Split(sFelder.ToUpper.Replace("TEMPSTUECKLISTE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempstueckliste;"
            Else
                sSQL = String.Format("SELECT * FROM tempstueckliste WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM tempstueckliste;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM tempstueckliste WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' These assignments set the statement that is actually executed; with sFelder "*" and an
        ' empty filter the text is "SELECT * FROM tempstueckliste;".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempstueckliste;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempstueckliste WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The container holds the reader, and Using disposes it when the loop finishes or an
        ' exception leaves the block.
        Using rCn As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            If rCn.Reader.HasRows Then

                While rCn.Reader.Read

                    Dim _MyObj As New tempstueckliste

                    ' Only the exact string "*" takes this path. A value such as
                    ' "tempstueckliste.*" shrinks to "*" in tmpList, matches no Case below and
                    ' leaves every property at its default.
                    If sFelder = "*" Then
                        ' NULL is tested by position 0 to 11, but values are fetched by name, so
                        ' this path relies on the columns coming back in the order Nummer,
                        ' IArtikelNo, ArtikelNo, ArtBez, dblMenge, dblBestand, Computername,
                        ' Mengeneinheit, IHauptArtikelNo, ALTATECNo, POSNr, TStamp. Numbers are
                        ' converted implicitly from the reader's Object, and a NULL column keeps
                        ' the default, -1 for Nummer.
                        If Not rCn.Reader.IsDBNull(0) Then _MyObj.Nummer = rCn.Reader("Nummer")
                        If Not rCn.Reader.IsDBNull(1) Then _MyObj.IArtikelNo = rCn.Reader("IArtikelNo")
                        If Not rCn.Reader.IsDBNull(2) Then _MyObj.ArtikelNo = rCn.Reader("ArtikelNo").ToString
                        If Not rCn.Reader.IsDBNull(3) Then _MyObj.ArtBez = rCn.Reader("ArtBez").ToString
                        If Not rCn.Reader.IsDBNull(4) Then _MyObj.dblMenge = rCn.Reader("dblMenge")
                        If Not rCn.Reader.IsDBNull(5) Then _MyObj.dblBestand = rCn.Reader("dblBestand")
                        If Not rCn.Reader.IsDBNull(6) Then _MyObj.Computername = rCn.Reader("Computername").ToString
                        If Not rCn.Reader.IsDBNull(7) Then _MyObj.Mengeneinheit = rCn.Reader("Mengeneinheit").ToString
                        If Not rCn.Reader.IsDBNull(8) Then _MyObj.IHauptArtikelNo = rCn.Reader("IHauptArtikelNo")
                        If Not rCn.Reader.IsDBNull(9) Then _MyObj.ALTATECNo = rCn.Reader("ALTATECNo")
                        If Not rCn.Reader.IsDBNull(10) Then _MyObj.POSNr = rCn.Reader("POSNr").ToString
                        If Not rCn.Reader.IsDBNull(11) Then _MyObj.TStamp = rCn.Reader.GetDateTime("TStamp")
                    Else
                        ' Each listed name is resolved with GetOrdinal, so it must be a column the
                        ' query returned. Names with no matching Case are skipped and leave their
                        ' property unset.
                        For Each Feld As String In tmpList
                            Select Case Feld.Trim

                                Case "NUMMER"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Nummer")) Then _MyObj.Nummer = rCn.Reader("Nummer")

                                Case "IARTIKELNO"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("IArtikelNo")) Then _MyObj.IArtikelNo = rCn.Reader("IArtikelNo")

                                Case "ARTIKELNO"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("ArtikelNo")) Then _MyObj.ArtikelNo = rCn.Reader("ArtikelNo").ToString

                                Case "ARTBEZ"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("ArtBez")) Then _MyObj.ArtBez = rCn.Reader("ArtBez").ToString

                                Case "DBLMENGE"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("dblMenge")) Then _MyObj.dblMenge = rCn.Reader("dblMenge")

                                Case "DBLBESTAND"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("dblBestand")) Then _MyObj.dblBestand = rCn.Reader("dblBestand")

                                Case "COMPUTERNAME"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Computername")) Then _MyObj.Computername = rCn.Reader("Computername").ToString

                                Case "MENGENEINHEIT"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Mengeneinheit")) Then _MyObj.Mengeneinheit = rCn.Reader("Mengeneinheit").ToString

                                Case "IHAUPTARTIKELNO"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("IHauptArtikelNo")) Then _MyObj.IHauptArtikelNo = rCn.Reader("IHauptArtikelNo")

                                ' Both spellings fill the same property, and the value is taken
                                ' from the ALTATECNo column in either case.
                                Case "EMISNO", "ALTATECNO"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("ALTATECNo")) Then _MyObj.ALTATECNo = rCn.Reader("ALTATECNo")

                                Case "POSNR"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("POSNr")) Then _MyObj.POSNr = rCn.Reader("POSNr").ToString

                                Case "TSTAMP"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("TStamp")) Then _MyObj.TStamp = rCn.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If

                    ' The Database is attached after the fields are filled, so each returned
                    ' object carries the connection it was read from.
                    _MyObj.Database = Datenbank

                    _LIST.Add(_MyObj)
                End While
            End If

        End Using

        Return _LIST

    End Function

    ''' <summary>
    ''' Inserts only when no row with this Nummer exists and AnlegenWennNeu is True. In every other
    ''' case it sends an UPDATE keyed on Nummer, which touches nothing if the row is absent. Returns
    ''' True when the command reports a non-zero value.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        ' Evaluated before Nummer may be replaced below, so an object still at -1 is looked up as
        ' Nummer -1.
        Dim Found As Boolean = altatec.Database.MySql.existsRecord("tempstueckliste", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        If Not Found And AnlegenWennNeu Then
            ' If Datenbank is Nothing, a new Database instance supplies the number through
            ' ZählerID. The value is set through the property, so a change notification fires
            ' before the INSERT text reads it.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("tempstueckliste")

            ' Text values are escaped by SqlText and wrapped in single quotes, Long values are
            ' appended directly, and doubles pass through SqlZahl. TStamp is not in the column
            ' list.
            sSQL = "INSERT INTO tempstueckliste(Nummer, IArtikelNo, ArtikelNo, ArtBez, dblMenge, dblBestand, Computername, Mengeneinheit, IHauptArtikelNo, ALTATECNo, POSNr) " & _
                   "VALUES (" & _
                  Me.Nummer & ", " & _
                  Me.IArtikelNo & ", " & _
                  "'" & SqlText(Me.ArtikelNo) & "', " & _
                  "'" & SqlText(Me.ArtBez) & "', " & _
                  SqlZahl(Me.dblMenge) & ", " & _
                  SqlZahl(Me.dblBestand) & ", " & _
                  "'" & SqlText(Me.Computername) & "', " & _
                  "'" & SqlText(Me.Mengeneinheit) & "', " & _
                  Me.IHauptArtikelNo & ", " & _
                  Me.ALTATECNo & ", " & _
                  "'" & SqlText(Me.POSNr) & "');"

        Else
            ' Nummer is written with its own value, so the key never changes through this
            ' statement.
            sSQL = "UPDATE tempstueckliste SET " & _
                    "Nummer = " & Me.Nummer & ", " & _
                    "IArtikelNo = " & Me.IArtikelNo & ", " & _
                    "ArtikelNo = '" & SqlText(Me.ArtikelNo) & "', " & _
                    "ArtBez = '" & SqlText(Me.ArtBez) & "', " & _
                    "dblMenge = " & SqlZahl(Me.dblMenge) & ", " & _
                    "dblBestand = " & SqlZahl(Me.dblBestand) & ", " & _
                    "Computername = '" & SqlText(Me.Computername) & "', " & _
                    "Mengeneinheit = '" & SqlText(Me.Mengeneinheit) & "', " & _
                    "IHauptArtikelNo = " & Me.IHauptArtikelNo & ", " & _
                    "ALTATECNo = " & Me.ALTATECNo & ", " & _
                    "POSNr = '" & SqlText(Me.POSNr) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' Convert.ToBoolean maps 0 to False and any other number to True, so the caller only
        ' learns whether the command reported a non-zero result.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so an unset text property is stored as '' rather than NULL.
    ''' Other values go through MySqlHelper.EscapeString, which keeps quotes and backslashes inside
    ''' the single quotes that callers add.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Removes rows whose Nummer equals this object's; for an object never saved, that is Nummer
    ''' -1. True only when the command reports a non-zero result.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempstueckliste WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function


End Class
