Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Temporäre Tabelle zum Druck der Stückliste
''' </summary>
Public Class tempstuecklistedruck
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at -1, which marks the object as not yet numbered, so Update fetches a number
    ''' for it on insert.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so building an object this way raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, _
                   ByVal iauftragsposnr As Long, _
                   ByVal artikelnummer As String, _
                   ByVal mengenheinheit As String, _
                   ByVal was As String, _
                   ByVal artikelbezeichnung As String, _
                   ByVal seriennummern As String, _
                   ByVal dblmenge As Double, _
                   ByVal dblpos As Double, _
                   ByVal tstamp As DateTime)
        Me._Nummer = nummer
        Me._iAuftragsPosNr = iauftragsposnr
        Me._Artikelnummer = artikelnummer
        Me._Mengenheinheit = mengenheinheit
        Me._WAS = was
        Me._Artikelbezeichnung = artikelbezeichnung
        Me._Seriennummern = seriennummern
        Me._dblMenge = dblmenge
        Me._dblPOS = dblpos
        Me._TStamp = tstamp
    End Sub

    ''' <summary>
    ''' -1 means "no number yet"; Update swaps it for a fresh number before inserting, and Update
    ''' and Delete use Nummer as the row key. The properties below all follow the same pattern of
    ''' storing the value and then notifying under the property's own name.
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

    Private _iAuftragsPosNr As Long
    Public Property iAuftragsPosNr() As Long
        Get
            Return Me._iAuftragsPosNr
        End Get
        Set(ByVal value As Long)
            Me._iAuftragsPosNr = value
            Me.NotifyPropertyChanged("iAuftragsPosNr")
        End Set
    End Property

    Private _Artikelnummer As String
    Public Property Artikelnummer() As String
        Get
            Return Me._Artikelnummer
        End Get
        Set(ByVal value As String)
            Me._Artikelnummer = value
            Me.NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property

    Private _Mengenheinheit As String
    Public Property Mengenheinheit() As String
        Get
            Return Me._Mengenheinheit
        End Get
        Set(ByVal value As String)
            Me._Mengenheinheit = value
            Me.NotifyPropertyChanged("Mengenheinheit")
        End Set
    End Property

    Private _WAS As String
    Public Property WAS() As String
        Get
            Return Me._WAS
        End Get
        Set(ByVal value As String)
            Me._WAS = value
            Me.NotifyPropertyChanged("WAS")
        End Set
    End Property

    Private _Artikelbezeichnung As String
    Public Property Artikelbezeichnung() As String
        Get
            Return Me._Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            Me._Artikelbezeichnung = value
            Me.NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    Private _Seriennummern As String
    Public Property Seriennummern() As String
        Get
            Return Me._Seriennummern
        End Get
        Set(ByVal value As String)
            Me._Seriennummern = value
            Me.NotifyPropertyChanged("Seriennummern")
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

    Private _dblPOS As Double
    Public Property dblPOS() As Double
        Get
            Return Me._dblPOS
        End Get
        Set(ByVal value As Double)
            Me._dblPOS = value
            Me.NotifyPropertyChanged("dblPOS")
        End Set
    End Property

    ''' <summary>
    ''' Filled when rows are read, but Update never writes it because it is missing from both the
    ''' INSERT and the UPDATE column lists.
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
    ''' Issues one SELECT on tempstuecklistedruck and returns a new object per row, without using
    ''' the calling instance's fields. sFelder is "*" or a comma list of columns, and
    ''' WhereBediengung is appended after WHERE unchanged, an empty string meaning all rows. An
    ''' empty result gives an empty collection.
    ''' </summary>
    Public Function Gettempstuecklistedruck(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of tempstuecklistedruck)

        Dim _LIST As New ObservableCollection(Of tempstuecklistedruck)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' Example: "tempstuecklistedruck.WAS, dblPOS" becomes {"WAS", " DBLPOS"}, and both are
        ' matched after Trim. The SQL itself still uses sFelder unchanged.
        Dim tmpList() As String = Split(sFelder.ToUpper.Replace("TEMPSTUECKLISTEDRUCK.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempstuecklistedruck;"
            Else
                sSQL = String.Format("SELECT * FROM tempstuecklistedruck WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM tempstuecklistedruck;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM tempstuecklistedruck WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The statement built here is the one that is executed; "*" in {0} produces the same text
        ' as a plain SELECT *.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempstuecklistedruck;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempstuecklistedruck WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using guarantees the container and its reader are disposed even if a conversion in the
        ' loop throws.
        Using rCn As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            If rCn.Reader.HasRows Then

                While rCn.Reader.Read

                    Dim _MyObj As New tempstuecklistedruck

                    ' Only the literal "*" leads here; "tempstuecklistedruck.*" becomes "*" in
                    ' tmpList, matches no Case and yields objects with default values.
                    If sFelder = "*" Then
                        ' The NULL checks use positions 0 to 9 while values are read by name, so
                        ' the table's columns must be ordered Nummer, iAuftragsPosNr,
                        ' Artikelnummer, Mengenheinheit, WAS, Artikelbezeichnung, Seriennummern,
                        ' dblMenge, dblPOS, TStamp. A NULL leaves the property's default in place.
                        If Not rCn.Reader.IsDBNull(0) Then _MyObj.Nummer = rCn.Reader("Nummer")
                        If Not rCn.Reader.IsDBNull(1) Then _MyObj.iAuftragsPosNr = rCn.Reader("iAuftragsPosNr")
                        If Not rCn.Reader.IsDBNull(2) Then _MyObj.Artikelnummer = rCn.Reader("Artikelnummer").ToString
                        If Not rCn.Reader.IsDBNull(3) Then _MyObj.Mengenheinheit = rCn.Reader("Mengenheinheit").ToString
                        If Not rCn.Reader.IsDBNull(4) Then _MyObj.WAS = rCn.Reader("WAS").ToString
                        If Not rCn.Reader.IsDBNull(5) Then _MyObj.Artikelbezeichnung = rCn.Reader("Artikelbezeichnung").ToString
                        If Not rCn.Reader.IsDBNull(6) Then _MyObj.Seriennummern = rCn.Reader("Seriennummern").ToString
                        If Not rCn.Reader.IsDBNull(7) Then _MyObj.dblMenge = rCn.Reader("dblMenge")
                        If Not rCn.Reader.IsDBNull(8) Then _MyObj.dblPOS = rCn.Reader("dblPOS")
                        If Not rCn.Reader.IsDBNull(9) Then _MyObj.TStamp = rCn.Reader.GetDateTime("TStamp")
                    Else
                        ' GetOrdinal must find each listed name among the returned columns, and
                        ' unlisted names fall through every Case without effect.
                        For Each Feld As String In tmpList
                            Select Case Feld.Trim

                                Case "NUMMER"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Nummer")) Then _MyObj.Nummer = rCn.Reader("Nummer")

                                Case "IAUFTRAGSPOSNR"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("iAuftragsPosNr")) Then _MyObj.iAuftragsPosNr = rCn.Reader("iAuftragsPosNr")

                                Case "ARTIKELNUMMER"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Artikelnummer")) Then _MyObj.Artikelnummer = rCn.Reader("Artikelnummer").ToString

                                Case "MENGENHEINHEIT"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Mengenheinheit")) Then _MyObj.Mengenheinheit = rCn.Reader("Mengenheinheit").ToString

                                Case "WAS"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("WAS")) Then _MyObj.WAS = rCn.Reader("WAS").ToString

                                Case "ARTIKELBEZEICHNUNG"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Artikelbezeichnung")) Then _MyObj.Artikelbezeichnung = rCn.Reader("Artikelbezeichnung").ToString

                                Case "SERIENNUMMERN"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("Seriennummern")) Then _MyObj.Seriennummern = rCn.Reader("Seriennummern").ToString

                                Case "DBLMENGE"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("dblMenge")) Then _MyObj.dblMenge = rCn.Reader("dblMenge")

                                Case "DBLPOS"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("dblPOS")) Then _MyObj.dblPOS = rCn.Reader("dblPOS")

                                Case "TSTAMP"
                                    If Not rCn.Reader.IsDBNull(rCn.Reader.GetOrdinal("TStamp")) Then _MyObj.TStamp = rCn.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If

                    ' Set per row so every returned object holds the Database it came from.
                    _MyObj.Database = Datenbank

                    _LIST.Add(_MyObj)
                End While
            End If

        End Using

        Return _LIST

    End Function

    ''' <summary>
    ''' An INSERT is built only if no row has this Nummer and AnlegenWennNeu is True; otherwise an
    ''' UPDATE filtered on Nummer runs and affects no row when the record is missing. The Boolean
    ''' result reflects whether the command reported a non-zero value.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        ' Checked while Nummer may still be -1, so a new object is looked up under -1 before it
        ' gets its number.
        Dim Found As Boolean = altatec.Database.MySql.existsRecord("tempstuecklistedruck", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        If Not Found And AnlegenWennNeu Then
            ' With Datenbank Nothing, ZählerID is called on a freshly created Database. The
            ' property setter raises a notification before the INSERT uses the new value.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("tempstuecklistedruck")

            ' Strings are escaped and quoted, Long values are concatenated directly, and the two
            ' doubles go through SqlZahl. TStamp is not written.
            sSQL = "INSERT INTO tempstuecklistedruck(Nummer, iAuftragsPosNr, Artikelnummer, Mengenheinheit, WAS, Artikelbezeichnung, Seriennummern, dblMenge, dblPOS) " & _
                   "VALUES (" & _
                  Me.Nummer & ", " & _
                  Me.iAuftragsPosNr & ", " & _
                  "'" & SqlText(Me.Artikelnummer) & "', " & _
                  "'" & SqlText(Me.Mengenheinheit) & "', " & _
                  "'" & SqlText(Me.WAS) & "', " & _
                  "'" & SqlText(Me.Artikelbezeichnung) & "', " & _
                  "'" & SqlText(Me.Seriennummern) & "', " & _
                  SqlZahl(Me.dblMenge) & ", " & _
                  SqlZahl(Me.dblPOS) & ");"

        Else
            ' Setting Nummer to itself keeps the key unchanged while all other written columns are
            ' overwritten.
            sSQL = "UPDATE tempstuecklistedruck SET " & _
                    "Nummer = " & Me.Nummer & ", " & _
                    "iAuftragsPosNr = " & Me.iAuftragsPosNr & ", " & _
                    "Artikelnummer = '" & SqlText(Me.Artikelnummer) & "', " & _
                    "Mengenheinheit = '" & SqlText(Me.Mengenheinheit) & "', " & _
                    "WAS = '" & SqlText(Me.WAS) & "', " & _
                    "Artikelbezeichnung = '" & SqlText(Me.Artikelbezeichnung) & "', " & _
                    "Seriennummern = '" & SqlText(Me.Seriennummern) & "', " & _
                    "dblMenge = " & SqlZahl(Me.dblMenge) & ", " & _
                    "dblPOS = " & SqlZahl(Me.dblPOS) & " WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' Convert.ToBoolean turns 0 into False and any other number into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string, so missing text is stored as ''. Everything else is escaped
    ''' by MySqlHelper.EscapeString, so quotes and backslashes stay within the quotes Update puts
    ''' around it.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Deletes by Nummer alone; an object still at -1 targets Nummer -1. Returns True only for a
    ''' non-zero result.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempstuecklistedruck WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function


End Class
