Imports altatec.Database
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel

''' <summary>
''' Maps rows of the lagerbewertung table onto bindable objects and writes single objects back to
''' it. Every property setter stores its field and raises NotifyPropertyChanged from the EntitieBase
''' base, so bound views see both loaded and edited values. Getlagerbewertung runs a SELECT and
''' fills one new object per row, either from all columns or only from the columns named in the
''' field list, and hands each object the Database it came from. Update and Delete act on one
''' instance keyed by Nummer. Update first checks whether that number exists, then either inserts
''' (drawing a new number while it is still -1) or updates.
''' </summary>
Public Class lagerbewertung
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks a record that has no number yet. Update compares against it to decide whether to
    ''' draw a new number from ZählerID before inserting. A row loaded without the Nummer column
    ''' also keeps -1.
    ''' </summary>
    Private _Nummer As Long = (-1)
    Private _Artikelnummer As Long
    Private _Datum As DateTime
    Private _Minus As Long
    Private _Jahr As Long
    Private _Wert As Double
    Private _EK As Double
    Private _Bewertung As Long
    Private _InventurPreisNeu As Double
    Private _InventurPreisAlt As Double
    Private _EinkaufsPreis As Double
    Private _ReorgJN As Integer
    Private _LetzterZugang As DateTime
    ''' <summary>
    ''' TStamp is filled by Getlagerbewertung, but neither the INSERT nor the UPDATE in Update
    ''' writes it, so a changed TStamp stays in memory only.
    ''' </summary>
    Private _TStamp As DateTime

    ''' <summary>
    ''' Erstellt ein neues Objekt mit Standardwerten
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Erstellt ein neues Objekt und weißt die mitgegebenen werte zu
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal artikelnummer As Long, ByVal datum As DateTime, ByVal minus As Long, ByVal jahr As Long, ByVal wert As Double, ByVal ek As Double, ByVal bewertung As Long, ByVal inventurpreisneu As Double, ByVal inventurpreisalt As Double, ByVal einkaufspreis As Double, ByVal reorgjn As Integer, ByVal letzterzugang As DateTime, ByVal tstamp As DateTime)
        ' The fields are assigned directly, so building an object this way raises no
        ' property-change notifications, unlike setting the properties one by one.
        _Nummer = nummer
        _Artikelnummer = artikelnummer
        _Datum = datum
        _Minus = minus
        _Jahr = jahr
        _Wert = wert
        _EK = ek
        _Bewertung = bewertung
        _InventurPreisNeu = inventurpreisneu
        _InventurPreisAlt = inventurpreisalt
        _EinkaufsPreis = einkaufspreis
        _ReorgJN = reorgjn
        _LetzterZugang = letzterzugang
        _TStamp = tstamp

    End Sub

    ''' <summary>
    ''' Each setter below stores the value and then raises NotifyPropertyChanged with the property
    ''' name, even when the new value equals the old one. The same pattern holds for all fourteen
    ''' properties.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Artikelnummer As Long
        Get
            Return Me._Artikelnummer
        End Get
        Set(ByVal value As Long)
            Me._Artikelnummer = value
            NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property

    Public Property Datum As DateTime
        Get
            Return Me._Datum
        End Get
        Set(ByVal value As DateTime)
            Me._Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property Minus As Long
        Get
            Return Me._Minus
        End Get
        Set(ByVal value As Long)
            Me._Minus = value
            NotifyPropertyChanged("Minus")
        End Set
    End Property

    Public Property Jahr As Long
        Get
            Return Me._Jahr
        End Get
        Set(ByVal value As Long)
            Me._Jahr = value
            NotifyPropertyChanged("Jahr")
        End Set
    End Property

    Public Property Wert As Double
        Get
            Return Me._Wert
        End Get
        Set(ByVal value As Double)
            Me._Wert = value
            NotifyPropertyChanged("Wert")
        End Set
    End Property

    Public Property EK As Double
        Get
            Return Me._EK
        End Get
        Set(ByVal value As Double)
            Me._EK = value
            NotifyPropertyChanged("EK")
        End Set
    End Property

    Public Property Bewertung As Long
        Get
            Return Me._Bewertung
        End Get
        Set(ByVal value As Long)
            Me._Bewertung = value
            NotifyPropertyChanged("Bewertung")
        End Set
    End Property

    Public Property InventurPreisNeu As Double
        Get
            Return Me._InventurPreisNeu
        End Get
        Set(ByVal value As Double)
            Me._InventurPreisNeu = value
            NotifyPropertyChanged("InventurPreisNeu")
        End Set
    End Property

    Public Property InventurPreisAlt As Double
        Get
            Return Me._InventurPreisAlt
        End Get
        Set(ByVal value As Double)
            Me._InventurPreisAlt = value
            NotifyPropertyChanged("InventurPreisAlt")
        End Set
    End Property

    Public Property EinkaufsPreis As Double
        Get
            Return Me._EinkaufsPreis
        End Get
        Set(ByVal value As Double)
            Me._EinkaufsPreis = value
            NotifyPropertyChanged("EinkaufsPreis")
        End Set
    End Property

    Public Property ReorgJN As Integer
        Get
            Return Me._ReorgJN
        End Get
        Set(ByVal value As Integer)
            Me._ReorgJN = value
            NotifyPropertyChanged("ReorgJN")
        End Set
    End Property

    Public Property LetzterZugang As DateTime
        Get
            Return Me._LetzterZugang
        End Get
        Set(ByVal value As DateTime)
            Me._LetzterZugang = value
            NotifyPropertyChanged("LetzterZugang")
        End Set
    End Property

    Public Property TStamp As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Returns a new collection with one object per row matched by the query; when nothing matches,
    ''' the collection is empty rather than Nothing. sFelder is either "*" or a comma-separated
    ''' column list. WhereBediengung is placed verbatim after WHERE, so it must already be valid
    ''' SQL. In Visual Basic a Nothing WhereBediengung compares equal to String.Empty and so yields
    ''' no WHERE clause, while a Nothing sFelder fails at ToUpper.
    ''' </summary>
    Public Function Getlagerbewertung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of lagerbewertung)
        Dim lReturn As New ObservableCollection(Of lagerbewertung)
        altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        ' Prepares the column list for the matching further down: it is upper-cased, every
        ' LAGERBEWERTUNG. qualifier is removed, and it is split on commas. For example
        ' "lagerbewertung.Nummer, Wert" becomes "NUMMER" and " WERT", which the Select Case trims
        ' to NUMMER and WERT. Because the replacement runs after upper-casing, the qualifier is
        ' removed whatever its original casing.
        Dim tempSplit() As String = Split(sFelder.ToUpper.Replace("LAGERBEWERTUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM lagerbewertung;"
            Else
                SQL = String.Format("SELECT * FROM lagerbewertung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM lagerbewertung;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM lagerbewertung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This statement is the one passed to GetContainer. With sFelder "Nummer, Wert" and
        ' WhereBediengung "Artikelnummer = 5" it reads SELECT Nummer, Wert FROM lagerbewertung
        ' WHERE Artikelnummer = 5; and with an empty condition the WHERE part is dropped.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM lagerbewertung;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM lagerbewertung WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using cont As DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            ' HasRows is checked first, so an empty result skips reading entirely and the method
            ' returns the empty collection.
            If cont.Reader.HasRows Then
                Do While cont.Reader.Read = True
                    Dim tempClass As New lagerbewertung
                    ' For "*" the null checks use fixed ordinals 0 to 13 while the values are read
                    ' by column name. This branch therefore expects the table's columns in exactly
                    ' the order of the checks, with Nummer first and TStamp fourteenth. A NULL
                    ' column leaves its property at the default, for example -1 for Nummer or
                    ' DateTime.MinValue for the dates.
                    If sFelder = "*" Then
                        If Not cont.Reader.IsDBNull(0) Then
                            ' CLng converts the boxed reader value, so any numeric column type the
                            ' connector returns is accepted as long as it fits into a Long.
                            tempClass.Nummer = CLng(cont.Reader("Nummer"))
                        End If
                        If Not cont.Reader.IsDBNull(1) Then
                            tempClass.Artikelnummer = CLng(cont.Reader("Artikelnummer"))
                        End If
                        If Not cont.Reader.IsDBNull(2) Then
                            ' Reading by name with GetDateTime relies on the column holding a type
                            ' the MySQL connector can return as DateTime.
                            tempClass.Datum = cont.Reader.GetDateTime("Datum")
                        End If
                        If Not cont.Reader.IsDBNull(3) Then
                            tempClass.Minus = CLng(cont.Reader("Minus"))
                        End If
                        If Not cont.Reader.IsDBNull(4) Then
                            tempClass.Jahr = CLng(cont.Reader("Jahr"))
                        End If
                        If Not cont.Reader.IsDBNull(5) Then
                            tempClass.Wert = CDbl(cont.Reader("Wert"))
                        End If
                        If Not cont.Reader.IsDBNull(6) Then
                            tempClass.EK = CDbl(cont.Reader("EK"))
                        End If
                        If Not cont.Reader.IsDBNull(7) Then
                            tempClass.Bewertung = CLng(cont.Reader("Bewertung"))
                        End If
                        If Not cont.Reader.IsDBNull(8) Then
                            tempClass.InventurPreisNeu = CDbl(cont.Reader("InventurPreisNeu"))
                        End If
                        If Not cont.Reader.IsDBNull(9) Then
                            tempClass.InventurPreisAlt = CDbl(cont.Reader("InventurPreisAlt"))
                        End If
                        If Not cont.Reader.IsDBNull(10) Then
                            tempClass.EinkaufsPreis = CDbl(cont.Reader("EinkaufsPreis"))
                        End If
                        If Not cont.Reader.IsDBNull(11) Then
                            tempClass.ReorgJN = CInt(cont.Reader("ReorgJN"))
                        End If
                        If Not cont.Reader.IsDBNull(12) Then
                            tempClass.LetzterZugang = cont.Reader.GetDateTime("LetzterZugang")
                        End If
                        If Not cont.Reader.IsDBNull(13) Then
                            tempClass.TStamp = cont.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        ' Only tokens that name one of the fourteen columns are mapped. Any other
                        ' token, such as an expression or an alias, is skipped silently and its
                        ' property keeps its default. GetOrdinal resolves each name against the
                        ' result, so the order of columns in sFelder does not matter.
                        For Each z As String In tempSplit
                            Select Case z.Trim

                                ' Nummer has to be in sFelder if the loaded objects are later
                                ' written with Update or Delete; otherwise it stays -1 and those
                                ' methods work with -1.
                                Case "NUMMER"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Nummer")) Then
                                        tempClass.Nummer = CLng(cont.Reader("Nummer"))
                                    End If

                                Case "ARTIKELNUMMER"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Artikelnummer")) Then
                                        tempClass.Artikelnummer = CLng(cont.Reader("Artikelnummer"))
                                    End If

                                Case "DATUM"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Datum")) Then
                                        tempClass.Datum = cont.Reader.GetDateTime("Datum")
                                    End If

                                Case "MINUS"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Minus")) Then
                                        tempClass.Minus = CLng(cont.Reader("Minus"))
                                    End If

                                Case "JAHR"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Jahr")) Then
                                        tempClass.Jahr = CLng(cont.Reader("Jahr"))
                                    End If

                                Case "WERT"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Wert")) Then
                                        tempClass.Wert = CDbl(cont.Reader("Wert"))
                                    End If

                                Case "EK"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EK")) Then
                                        tempClass.EK = CDbl(cont.Reader("EK"))
                                    End If

                                Case "BEWERTUNG"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Bewertung")) Then
                                        tempClass.Bewertung = CLng(cont.Reader("Bewertung"))
                                    End If

                                Case "INVENTURPREISNEU"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("InventurPreisNeu")) Then
                                        tempClass.InventurPreisNeu = CDbl(cont.Reader("InventurPreisNeu"))
                                    End If

                                Case "INVENTURPREISALT"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("InventurPreisAlt")) Then
                                        tempClass.InventurPreisAlt = CDbl(cont.Reader("InventurPreisAlt"))
                                    End If

                                Case "EINKAUFSPREIS"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EinkaufsPreis")) Then
                                        tempClass.EinkaufsPreis = CDbl(cont.Reader("EinkaufsPreis"))
                                    End If

                                Case "REORGJN"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ReorgJN")) Then
                                        tempClass.ReorgJN = CInt(cont.Reader("ReorgJN"))
                                    End If

                                Case "LETZTERZUGANG"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("LetzterZugang")) Then
                                        tempClass.LetzterZugang = cont.Reader.GetDateTime("LetzterZugang")
                                    End If

                                Case "TSTAMP"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("TStamp")) Then
                                        tempClass.TStamp = cont.Reader.GetDateTime("TStamp")
                                    End If

                            End Select 'SELECT z.Trim

                        Next
                    End If
                    ' Each object keeps the Database it was loaded from in the Database property,
                    ' which it inherits from EntitieBase.
                    tempClass.Database = Datenbank
                    lReturn.Add(tempClass)
                Loop
            End If
        End Using
        Return lReturn
    End Function

    ''' <summary>
    ''' Saves this object under its Nummer. When no row with that number exists and AnlegenWennNeu
    ''' is True, an INSERT is built. In every other case an UPDATE keyed by Nummer is built, which
    ''' matches nothing for a missing row when AnlegenWennNeu is False. The result is the return of
    ''' ExecuteNonQuery converted with CBool, so a nonzero value gives True and zero gives False.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check uses the current Nummer, before any new number is drawn, so an
        ' object still at -1 is looked up as -1.
        Dim Exist As Boolean = altatec.Database.MySql.existsRecord("lagerbewertung", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty

        If Exist = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                ' A number is drawn only for the -1 marker; any other value is inserted as given.
                ' When Datenbank is Nothing, If() falls back to a fresh Database instance for the
                ' counter call. Setting Nummer here also raises a change notification.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("lagerbewertung")
            End If
            ' Dates are put in quotes around the SqlDatum result, and doubles go through SqlZahl.
            ' Long and Integer values are concatenated in their default string form. TStamp is not
            ' in the column list, so the inserted row gets no value from this object for it.
            SQL = "INSERT INTO lagerbewertung(Nummer, Artikelnummer, Datum, Minus, Jahr, Wert, EK, Bewertung, InventurPreisNeu, InventurPreisAlt, EinkaufsPreis, ReorgJN, LetzterZugang) " &
            "VALUES (" & Me.Nummer & ", " & Me.Artikelnummer & ", '" & SqlDatum(Me.Datum) & "', " & Me.Minus & ", " & Me.Jahr & ", " & SqlZahl(Me.Wert) & ", " & SqlZahl(Me.EK) & ", " & Me.Bewertung & ", " & SqlZahl(Me.InventurPreisNeu) & ", " & SqlZahl(Me.InventurPreisAlt) & ", " & SqlZahl(Me.EinkaufsPreis) & ", " & Me.ReorgJN & ", '" & SqlDatum(Me.LetzterZugang) & "');"
        Else
            ' Nummer is both set and used in the WHERE clause. Both come from the same property,
            ' so the row keeps its key, and every listed column is overwritten whether or not it
            ' changed.
            SQL = "UPDATE lagerbewertung SET " &
            "Nummer = " & Me.Nummer & ", " &
            "Artikelnummer = " & Me.Artikelnummer & ", " &
            "Datum = '" & SqlDatum(Me.Datum) & "', " &
            "Minus = " & Me.Minus & ", " &
            "Jahr = " & Me.Jahr & ", " &
            "Wert = " & SqlZahl(Me.Wert) & ", " &
            "EK = " & SqlZahl(Me.EK) & ", " &
            "Bewertung = " & Me.Bewertung & ", " &
            "InventurPreisNeu = " & SqlZahl(Me.InventurPreisNeu) & ", " &
            "InventurPreisAlt = " & SqlZahl(Me.InventurPreisAlt) & ", " &
            "EinkaufsPreis = " & SqlZahl(Me.EinkaufsPreis) & ", " &
            "ReorgJN = " & Me.ReorgJN & ", " &
            "LetzterZugang = '" & SqlDatum(Me.LetzterZugang) & "' " &
            "WHERE Nummer = " & Me.Nummer & ";"
        End If
        Return CBool(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row whose Nummer matches this object; the object itself and its properties
        ' are left unchanged. As in Update, CBool turns a zero result into False and any other
        ' value into True.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM lagerbewertung WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function

End Class
