Imports System.Collections.ObjectModel
Imports altatec


''' <summary>
''' Represents one row of the lagerbewegung table as a bindable entity and moves it to and from a
''' MySQL database. Every property setter stores its field and then raises NotifyPropertyChanged
''' with the property's name, so bound views refresh on each assignment. Getlagerbewegung builds a
''' SELECT from a column list and WHERE text given by the caller. It turns each result row into a
''' new entity whose unread or NULL columns keep their defaults, and tags the entity with the
''' Database used. Update writes an entity back, inserting it under a counter-issued Nummer when it
''' is new and creating is allowed, and otherwise updating the row with the same Nummer; Delete
''' removes that row. Nummer is the key every statement matches on, and -1 means no number has been
''' assigned yet.
''' </summary>
Public Class lagerbewegung
Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' The -1 initializer is what Update tests to decide whether to draw a number from ZählerID. An
    ''' entity read by Getlagerbewegung keeps -1 when the Nummer column is NULL or was not among the
    ''' selected fields, so Update would then treat it as new.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Artikelnummer As Long
    Private _Datum As DateTime
    Private _User As String
    Private _Auftrag As String
    Private _Bewegung As Double
    Private _LAuftrag As Long
    Private _BestellNr As Long
    Private _EK As Double
    Private _EKGesamt As Double
    Private _VK As Double
    Private _VKGesamt As Double
    Private _Bestand As Double
    Private _BestandVor As Double
    Private _ArtikelNrKunde As String
    Private _Artikelbezeichnung As String
    Private _Mengeneinheit As String
    ''' <summary>
    ''' Like every Integer and Long field here, this is concatenated into the SQL as a bare number
    ''' by Update, without quotes and without SqlZahl.
    ''' </summary>
    Private _ArtikelGeloescht As Integer
    Private _Belegart As String
    Private _Artikelgruppe As String
    Private _AuftragsNo As Long
    Private _BestellNo As Long
    Private _ProduktionNo As Long
    Private _StellplatzNo As Long
    Private _InventurPreisNeu As Double
    Private _InventurPreisAlt As Double
    Private _EinkaufsPreis As Double
    Private _ReorgJN As Integer
    Private _Bemerkung As String
    Private _GezaehlterBestand As Double
    Private _SollEDVBestand As Double
    Private _DurchschnittEK As Double
    ''' <summary>
    ''' Holds a date as text, separate from _Datum. Update writes it quoted through SqlText rather
    ''' than SqlDatum, so the table receives exactly the string the caller stored.
    ''' </summary>
    Private _sDatum As String
    ''' <summary>
    ''' Filled from the TStamp column when reading. Update leaves TStamp out of both its INSERT and
    ''' its UPDATE, so a value set on the object never reaches the table.
    ''' </summary>
    Private _TStamp As DateTime
    Private _dblLagerBestand As Double
    Private _MengeChargen As Double
    Private _ChargenJN As Integer
    Private _ChargenDiffJN As Integer
    Private _MengeSN As Double
    Private _SNJN As Integer
    Private _SNDiffJN As Integer

    ''' <summary>
    ''' Leaves every field at its initializer or type default: Nummer is -1, numbers are 0, dates
    ''' are DateTime's default and strings are Nothing. Getlagerbewegung builds each entity this way
    ''' and then sets only the columns it reads.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Takes all 41 values in the same order as the column positions 0 to 40 that Getlagerbewegung
    ''' checks for SELECT *, with Nummer first, TStamp 34th and SNDiffJN last. It assigns the
    ''' backing fields directly, so unlike the property setters it raises no change notification
    ''' while the object is being built.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal artikelnummer As Long, ByVal datum As DateTime, ByVal user As String, ByVal auftrag As String, ByVal bewegung As Double, ByVal lauftrag As Long, ByVal bestellnr As Long, ByVal ek As Double, ByVal ekgesamt As Double, ByVal vk As Double, ByVal vkgesamt As Double, ByVal bestand As Double, ByVal bestandvor As Double, ByVal artikelnrkunde As String, ByVal artikelbezeichnung As String, ByVal mengeneinheit As String, ByVal artikelgeloescht As Integer, ByVal belegart As String, ByVal artikelgruppe As String, ByVal auftragsno As Long, ByVal bestellno As Long, ByVal produktionno As Long, ByVal stellplatzno As Long, ByVal inventurpreisneu As Double, ByVal inventurpreisalt As Double, ByVal einkaufspreis As Double, ByVal reorgjn As Integer, ByVal bemerkung As String, ByVal gezaehlterbestand As Double, ByVal solledvbestand As Double, ByVal durchschnittek As Double, ByVal sdatum As String, ByVal tstamp As DateTime, ByVal dbllagerbestand As Double, ByVal mengechargen As Double, ByVal chargenjn As Integer, ByVal chargendiffjn As Integer, ByVal mengesn As Double, ByVal snjn As Integer, ByVal sndiffjn As Integer)
        Me._Nummer = nummer
        Me._Artikelnummer = artikelnummer
        Me._Datum = datum
        Me._User = user
        Me._Auftrag = auftrag
        Me._Bewegung = bewegung
        Me._LAuftrag = lauftrag
        Me._BestellNr = bestellnr
        Me._EK = ek
        Me._EKGesamt = ekgesamt
        Me._VK = vk
        Me._VKGesamt = vkgesamt
        Me._Bestand = bestand
        Me._BestandVor = bestandvor
        Me._ArtikelNrKunde = artikelnrkunde
        Me._Artikelbezeichnung = artikelbezeichnung
        Me._Mengeneinheit = mengeneinheit
        Me._ArtikelGeloescht = artikelgeloescht
        Me._Belegart = belegart
        Me._Artikelgruppe = artikelgruppe
        Me._AuftragsNo = auftragsno
        Me._BestellNo = bestellno
        Me._ProduktionNo = produktionno
        Me._StellplatzNo = stellplatzno
        Me._InventurPreisNeu = inventurpreisneu
        Me._InventurPreisAlt = inventurpreisalt
        Me._EinkaufsPreis = einkaufspreis
        Me._ReorgJN = reorgjn
        Me._Bemerkung = bemerkung
        Me._GezaehlterBestand = gezaehlterbestand
        Me._SollEDVBestand = solledvbestand
        Me._DurchschnittEK = durchschnittek
        Me._sDatum = sdatum
        Me._TStamp = tstamp
        Me._dblLagerBestand = dbllagerbestand
        Me._MengeChargen = mengechargen
        Me._ChargenJN = chargenjn
        Me._ChargenDiffJN = chargendiffjn
        Me._MengeSN = mengesn
        Me._SNJN = snjn
        Me._SNDiffJN = sndiffjn

    End Sub

    ''' <summary>
    ''' Each property below follows the same pattern: the setter stores the value, then calls
    ''' NotifyPropertyChanged with the property name as a literal string. There is no check for an
    ''' unchanged value, so every assignment notifies, including each column set during reading.
    ''' Renaming a property means changing that string too, or listeners will hear a name that no
    ''' longer exists.
    ''' </summary>
    Public Property Nummer() As Long
    	Get
    	    Return _Nummer
    	End Get
    	Set(value As Long)
    		' Update assigns through this setter when it draws a new number, so bound views see
    		' the key change as soon as the number is drawn, before the INSERT has run.
    		_Nummer = value
    		NotifyPropertyChanged("Nummer")
    	End Set
    End Property

    Public Property Artikelnummer() As Long
    	Get
    	    Return _Artikelnummer
    	End Get
    	Set(value As Long)
    		_Artikelnummer = value
    		NotifyPropertyChanged("Artikelnummer")
    	End Set
    End Property

    ''' <summary>
    ''' Read with GetDateTime and written by Update through SqlDatum; a NULL column leaves
    ''' DateTime's default in place.
    ''' </summary>
    Public Property Datum() As DateTime
    	Get
    	    Return _Datum
    	End Get
    	Set(value As DateTime)
    		_Datum = value
    		NotifyPropertyChanged("Datum")
    	End Set
    End Property

    ''' <summary>
    ''' String properties are written by Update inside single quotes after SqlText, so a value left
    ''' as Nothing is stored as an empty string and not as NULL.
    ''' </summary>
    Public Property User() As String
    	Get
    	    Return _User
    	End Get
    	Set(value As String)
    		_User = value
    		NotifyPropertyChanged("User")
    	End Set
    End Property

    Public Property Auftrag() As String
    	Get
    	    Return _Auftrag
    	End Get
    	Set(value As String)
    		_Auftrag = value
    		NotifyPropertyChanged("Auftrag")
    	End Set
    End Property

    ''' <summary>
    ''' This and the other Double properties are passed through SqlZahl when Update builds its
    ''' statements.
    ''' </summary>
    Public Property Bewegung() As Double
    	Get
    	    Return _Bewegung
    	End Get
    	Set(value As Double)
    		_Bewegung = value
    		NotifyPropertyChanged("Bewegung")
    	End Set
    End Property

    Public Property LAuftrag() As Long
    	Get
    	    Return _LAuftrag
    	End Get
    	Set(value As Long)
    		_LAuftrag = value
    		NotifyPropertyChanged("LAuftrag")
    	End Set
    End Property

    Public Property BestellNr() As Long
    	Get
    	    Return _BestellNr
    	End Get
    	Set(value As Long)
    		_BestellNr = value
    		NotifyPropertyChanged("BestellNr")
    	End Set
    End Property

    Public Property EK() As Double
    	Get
    	    Return _EK
    	End Get
    	Set(value As Double)
    		_EK = value
    		NotifyPropertyChanged("EK")
    	End Set
    End Property

    Public Property EKGesamt() As Double
    	Get
    	    Return _EKGesamt
    	End Get
    	Set(value As Double)
    		_EKGesamt = value
    		NotifyPropertyChanged("EKGesamt")
    	End Set
    End Property

    Public Property VK() As Double
    	Get
    	    Return _VK
    	End Get
    	Set(value As Double)
    		_VK = value
    		NotifyPropertyChanged("VK")
    	End Set
    End Property

    Public Property VKGesamt() As Double
    	Get
    	    Return _VKGesamt
    	End Get
    	Set(value As Double)
    		_VKGesamt = value
    		NotifyPropertyChanged("VKGesamt")
    	End Set
    End Property

    Public Property Bestand() As Double
    	Get
    	    Return _Bestand
    	End Get
    	Set(value As Double)
    		_Bestand = value
    		NotifyPropertyChanged("Bestand")
    	End Set
    End Property

    Public Property BestandVor() As Double
    	Get
    	    Return _BestandVor
    	End Get
    	Set(value As Double)
    		_BestandVor = value
    		NotifyPropertyChanged("BestandVor")
    	End Set
    End Property

    Public Property ArtikelNrKunde() As String
    	Get
    	    Return _ArtikelNrKunde
    	End Get
    	Set(value As String)
    		_ArtikelNrKunde = value
    		NotifyPropertyChanged("ArtikelNrKunde")
    	End Set
    End Property

    Public Property Artikelbezeichnung() As String
    	Get
    	    Return _Artikelbezeichnung
    	End Get
    	Set(value As String)
    		_Artikelbezeichnung = value
    		NotifyPropertyChanged("Artikelbezeichnung")
    	End Set
    End Property

    Public Property Mengeneinheit() As String
    	Get
    	    Return _Mengeneinheit
    	End Get
    	Set(value As String)
    		_Mengeneinheit = value
    		NotifyPropertyChanged("Mengeneinheit")
    	End Set
    End Property

    Public Property ArtikelGeloescht() As Integer
    	Get
    	    Return _ArtikelGeloescht
    	End Get
    	Set(value As Integer)
    		_ArtikelGeloescht = value
    		NotifyPropertyChanged("ArtikelGeloescht")
    	End Set
    End Property

    Public Property Belegart() As String
    	Get
    	    Return _Belegart
    	End Get
    	Set(value As String)
    		_Belegart = value
    		NotifyPropertyChanged("Belegart")
    	End Set
    End Property

    Public Property Artikelgruppe() As String
    	Get
    	    Return _Artikelgruppe
    	End Get
    	Set(value As String)
    		_Artikelgruppe = value
    		NotifyPropertyChanged("Artikelgruppe")
    	End Set
    End Property

    Public Property AuftragsNo() As Long
    	Get
    	    Return _AuftragsNo
    	End Get
    	Set(value As Long)
    		_AuftragsNo = value
    		NotifyPropertyChanged("AuftragsNo")
    	End Set
    End Property

    Public Property BestellNo() As Long
    	Get
    	    Return _BestellNo
    	End Get
    	Set(value As Long)
    		_BestellNo = value
    		NotifyPropertyChanged("BestellNo")
    	End Set
    End Property

    Public Property ProduktionNo() As Long
    	Get
    	    Return _ProduktionNo
    	End Get
    	Set(value As Long)
    		_ProduktionNo = value
    		NotifyPropertyChanged("ProduktionNo")
    	End Set
    End Property

    Public Property StellplatzNo() As Long
    	Get
    	    Return _StellplatzNo
    	End Get
    	Set(value As Long)
    		_StellplatzNo = value
    		NotifyPropertyChanged("StellplatzNo")
    	End Set
    End Property

    Public Property InventurPreisNeu() As Double
    	Get
    	    Return _InventurPreisNeu
    	End Get
    	Set(value As Double)
    		_InventurPreisNeu = value
    		NotifyPropertyChanged("InventurPreisNeu")
    	End Set
    End Property

    Public Property InventurPreisAlt() As Double
    	Get
    	    Return _InventurPreisAlt
    	End Get
    	Set(value As Double)
    		_InventurPreisAlt = value
    		NotifyPropertyChanged("InventurPreisAlt")
    	End Set
    End Property

    Public Property EinkaufsPreis() As Double
    	Get
    	    Return _EinkaufsPreis
    	End Get
    	Set(value As Double)
    		_EinkaufsPreis = value
    		NotifyPropertyChanged("EinkaufsPreis")
    	End Set
    End Property

    Public Property ReorgJN() As Integer
    	Get
    	    Return _ReorgJN
    	End Get
    	Set(value As Integer)
    		_ReorgJN = value
    		NotifyPropertyChanged("ReorgJN")
    	End Set
    End Property

    Public Property Bemerkung() As String
    	Get
    	    Return _Bemerkung
    	End Get
    	Set(value As String)
    		_Bemerkung = value
    		NotifyPropertyChanged("Bemerkung")
    	End Set
    End Property

    Public Property GezaehlterBestand() As Double
    	Get
    	    Return _GezaehlterBestand
    	End Get
    	Set(value As Double)
    		_GezaehlterBestand = value
    		NotifyPropertyChanged("GezaehlterBestand")
    	End Set
    End Property

    Public Property SollEDVBestand() As Double
    	Get
    	    Return _SollEDVBestand
    	End Get
    	Set(value As Double)
    		_SollEDVBestand = value
    		NotifyPropertyChanged("SollEDVBestand")
    	End Set
    End Property

    Public Property DurchschnittEK() As Double
    	Get
    	    Return _DurchschnittEK
    	End Get
    	Set(value As Double)
    		_DurchschnittEK = value
    		NotifyPropertyChanged("DurchschnittEK")
    	End Set
    End Property

    Public Property sDatum() As String
    	Get
    	    Return _sDatum
    	End Get
    	Set(value As String)
    		_sDatum = value
    		NotifyPropertyChanged("sDatum")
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

    Public Property dblLagerBestand() As Double
    	Get
    	    Return _dblLagerBestand
    	End Get
    	Set(value As Double)
    		_dblLagerBestand = value
    		NotifyPropertyChanged("dblLagerBestand")
    	End Set
    End Property

    Public Property MengeChargen() As Double
    	Get
    	    Return _MengeChargen
    	End Get
    	Set(value As Double)
    		_MengeChargen = value
    		NotifyPropertyChanged("MengeChargen")
    	End Set
    End Property

    Public Property ChargenJN() As Integer
    	Get
    	    Return _ChargenJN
    	End Get
    	Set(value As Integer)
    		_ChargenJN = value
    		NotifyPropertyChanged("ChargenJN")
    	End Set
    End Property

    Public Property ChargenDiffJN() As Integer
    	Get
    	    Return _ChargenDiffJN
    	End Get
    	Set(value As Integer)
    		_ChargenDiffJN = value
    		NotifyPropertyChanged("ChargenDiffJN")
    	End Set
    End Property

    Public Property MengeSN() As Double
    	Get
    	    Return _MengeSN
    	End Get
    	Set(value As Double)
    		_MengeSN = value
    		NotifyPropertyChanged("MengeSN")
    	End Set
    End Property

    Public Property SNJN() As Integer
    	Get
    	    Return _SNJN
    	End Get
    	Set(value As Integer)
    		_SNJN = value
    		NotifyPropertyChanged("SNJN")
    	End Set
    End Property

    Public Property SNDiffJN() As Integer
    	Get
    	    Return _SNDiffJN
    	End Get
    	Set(value As Integer)
    		_SNDiffJN = value
    		NotifyPropertyChanged("SNDiffJN")
    	End Set
    End Property

    ''' <summary>
    ''' Returns new entities for the rows that match WhereBediengung, filling only the columns named
    ''' in sFelder. sFelder is either exactly "*" or a comma-separated column list, and both
    ''' arguments are pasted into the SQL text as given; WhereBediengung is the condition without
    ''' the WHERE keyword. In VB, a Nothing WhereBediengung compares equal to String.Empty, so it
    ''' acts as no condition, but a Nothing sFelder fails at the ToUpper call. The method neither
    ''' reads nor changes the instance it is called on.
    ''' </summary>
    Public Function Getlagerbewegung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of altatec.Datenbank.Tabellen.lagerbewegung)

        ' Built fresh on each call and handed to the caller. Because it is an
        ' ObservableCollection, a view bound to it is told about each later Add or Remove.
        Dim alle As New ObservableCollection(Of altatec.Datenbank.Tabellen.lagerbewegung)
        altatecClient.Init(Nothing)

        Dim Statement As String = String.Empty
        ' Normalizes the requested names for the Select Case below: they are upper-cased, any
        ' "LAGERBEWEGUNG." prefix is removed, and the text is split at commas. For example,
        ' "lagerbewegung.Nummer, EK" becomes "NUMMER" and " EK", and Trim removes the blank at the
        ' match. Because ToUpper runs before Replace, the prefix is stripped in any letter case.
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("LAGERBEWEGUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Statement = "SELECT * FROM lagerbewegung;"
            Else
                Statement = String.Format("SELECT * FROM lagerbewegung WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                Statement = String.Format("SELECT {0} FROM lagerbewegung;", sFelder)
            Else
                Statement = String.Format("SELECT {0} FROM lagerbewegung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Sets the statement for the query below. For sFelder "Nummer, EK" and WhereBediengung
        ' "Artikelnummer = 5" it reads SELECT Nummer, EK FROM lagerbewegung WHERE Artikelnummer =
        ' 5; and for "*" with an empty condition it reads SELECT * FROM lagerbewegung;.
        If WhereBediengung = String.Empty Then
            Statement = String.Format("SELECT {0} FROM lagerbewegung;", sFelder)
        Else
            Statement = String.Format("SELECT {0} FROM lagerbewegung WHERE {1}; ", sFelder, WhereBediengung)
        End If


        ' The Using block makes sure the container's Dispose runs after the last row, and also
        ' when a conversion throws partway through a row.
        Using dr = altatec.Database.MySql.GetContainer(Statement, Datenbank)
            ' With no rows the loop is skipped and an empty collection is returned, not Nothing.
            If dr.Reader.HasRows Then
                While dr.Reader.Read
                    ' Each row gets its own entity, created with the parameterless constructor, so
                    ' every column skipped below keeps that constructor's default.
                    Dim Objekt = New altatec.Datenbank.Tabellen.lagerbewegung
                    ' Only the exact string "*" takes the positional path. A spelling such as " *"
                    ' or "lagerbewegung.*" goes to the name-matching branch, where "*" matches no
                    ' Case, so each entity keeps only its defaults.
                    If sFelder = "*" Then
                        ' The NULL checks here use positions 0 to 40, while the values are fetched
                        ' by name. This path therefore depends on SELECT * returning the columns
                        ' in exactly this order; if the table order differs, a check tests one
                        ' column while the value comes from another.
                        If Not dr.Reader.IsDBNull(0) Then Objekt.Nummer = dr.Reader("Nummer")
                        If Not dr.Reader.IsDBNull(1) Then Objekt.Artikelnummer = dr.Reader("Artikelnummer")
                        ' The two DateTime columns are read with GetDateTime. Other non-string
                        ' values rely on VB's implicit conversion from Object to the property
                        ' type, and string columns go through ToString.
                        If Not dr.Reader.IsDBNull(2) Then Objekt.Datum = dr.Reader.GetDateTime("Datum")
                        If Not dr.Reader.IsDBNull(3) Then Objekt.User = dr.Reader("User").ToString
                        If Not dr.Reader.IsDBNull(4) Then Objekt.Auftrag = dr.Reader("Auftrag").ToString
                        If Not dr.Reader.IsDBNull(5) Then Objekt.Bewegung = dr.Reader("Bewegung")
                        If Not dr.Reader.IsDBNull(6) Then Objekt.LAuftrag = dr.Reader("LAuftrag")
                        If Not dr.Reader.IsDBNull(7) Then Objekt.BestellNr = dr.Reader("BestellNr")
                        If Not dr.Reader.IsDBNull(8) Then Objekt.EK = dr.Reader("EK")
                        If Not dr.Reader.IsDBNull(9) Then Objekt.EKGesamt = dr.Reader("EKGesamt")
                        If Not dr.Reader.IsDBNull(10) Then Objekt.VK = dr.Reader("VK")
                        If Not dr.Reader.IsDBNull(11) Then Objekt.VKGesamt = dr.Reader("VKGesamt")
                        If Not dr.Reader.IsDBNull(12) Then Objekt.Bestand = dr.Reader("Bestand")
                        If Not dr.Reader.IsDBNull(13) Then Objekt.BestandVor = dr.Reader("BestandVor")
                        If Not dr.Reader.IsDBNull(14) Then Objekt.ArtikelNrKunde = dr.Reader("ArtikelNrKunde").ToString
                        If Not dr.Reader.IsDBNull(15) Then Objekt.Artikelbezeichnung = dr.Reader("Artikelbezeichnung").ToString
                        If Not dr.Reader.IsDBNull(16) Then Objekt.Mengeneinheit = dr.Reader("Mengeneinheit").ToString
                        If Not dr.Reader.IsDBNull(17) Then Objekt.ArtikelGeloescht = dr.Reader("ArtikelGeloescht")
                        If Not dr.Reader.IsDBNull(18) Then Objekt.Belegart = dr.Reader("Belegart").ToString
                        If Not dr.Reader.IsDBNull(19) Then Objekt.Artikelgruppe = dr.Reader("Artikelgruppe").ToString
                        If Not dr.Reader.IsDBNull(20) Then Objekt.AuftragsNo = dr.Reader("AuftragsNo")
                        If Not dr.Reader.IsDBNull(21) Then Objekt.BestellNo = dr.Reader("BestellNo")
                        If Not dr.Reader.IsDBNull(22) Then Objekt.ProduktionNo = dr.Reader("ProduktionNo")
                        If Not dr.Reader.IsDBNull(23) Then Objekt.StellplatzNo = dr.Reader("StellplatzNo")
                        If Not dr.Reader.IsDBNull(24) Then Objekt.InventurPreisNeu = dr.Reader("InventurPreisNeu")
                        If Not dr.Reader.IsDBNull(25) Then Objekt.InventurPreisAlt = dr.Reader("InventurPreisAlt")
                        If Not dr.Reader.IsDBNull(26) Then Objekt.EinkaufsPreis = dr.Reader("EinkaufsPreis")
                        If Not dr.Reader.IsDBNull(27) Then Objekt.ReorgJN = dr.Reader("ReorgJN")
                        If Not dr.Reader.IsDBNull(28) Then Objekt.Bemerkung = dr.Reader("Bemerkung").ToString
                        If Not dr.Reader.IsDBNull(29) Then Objekt.GezaehlterBestand = dr.Reader("GezaehlterBestand")
                        If Not dr.Reader.IsDBNull(30) Then Objekt.SollEDVBestand = dr.Reader("SollEDVBestand")
                        If Not dr.Reader.IsDBNull(31) Then Objekt.DurchschnittEK = dr.Reader("DurchschnittEK")
                        If Not dr.Reader.IsDBNull(32) Then Objekt.sDatum = dr.Reader("sDatum").ToString
                        If Not dr.Reader.IsDBNull(33) Then Objekt.TStamp = dr.Reader.GetDateTime("TStamp")
                        If Not dr.Reader.IsDBNull(34) Then Objekt.dblLagerBestand = dr.Reader("dblLagerBestand")
                        If Not dr.Reader.IsDBNull(35) Then Objekt.MengeChargen = dr.Reader("MengeChargen")
                        If Not dr.Reader.IsDBNull(36) Then Objekt.ChargenJN = dr.Reader("ChargenJN")
                        If Not dr.Reader.IsDBNull(37) Then Objekt.ChargenDiffJN = dr.Reader("ChargenDiffJN")
                        If Not dr.Reader.IsDBNull(38) Then Objekt.MengeSN = dr.Reader("MengeSN")
                        If Not dr.Reader.IsDBNull(39) Then Objekt.SNJN = dr.Reader("SNJN")
                        If Not dr.Reader.IsDBNull(40) Then Objekt.SNDiffJN = dr.Reader("SNDiffJN")

                    Else
                        ' Each requested name is matched against the Cases and its column is
                        ' looked up by name. A name with no Case, such as an alias, an expression
                        ' or "*", is skipped without error, and a name listed twice simply reads
                        ' the same column again.
                        For Each Element In aFelder
                            Select Case Element.Trim
                                Case "NUMMER"
                                    ' GetOrdinal turns the name into the position that IsDBNull
                                    ' needs, so this branch works in whatever order the caller
                                    ' listed the columns.
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Nummer")) Then Objekt.Nummer = dr.Reader("Nummer")
                                Case "ARTIKELNUMMER"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Artikelnummer")) Then Objekt.Artikelnummer = dr.Reader("Artikelnummer")
                                Case "DATUM"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Datum")) Then Objekt.Datum = dr.Reader.GetDateTime("Datum")
                                Case "USER"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("User")) Then Objekt.User = dr.Reader("User").ToString
                                Case "AUFTRAG"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Auftrag")) Then Objekt.Auftrag = dr.Reader("Auftrag").ToString
                                Case "BEWEGUNG"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Bewegung")) Then Objekt.Bewegung = dr.Reader("Bewegung")
                                Case "LAUFTRAG"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("LAuftrag")) Then Objekt.LAuftrag = dr.Reader("LAuftrag")
                                Case "BESTELLNR"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("BestellNr")) Then Objekt.BestellNr = dr.Reader("BestellNr")
                                Case "EK"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("EK")) Then Objekt.EK = dr.Reader("EK")
                                Case "EKGESAMT"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("EKGesamt")) Then Objekt.EKGesamt = dr.Reader("EKGesamt")
                                Case "VK"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("VK")) Then Objekt.VK = dr.Reader("VK")
                                Case "VKGESAMT"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("VKGesamt")) Then Objekt.VKGesamt = dr.Reader("VKGesamt")
                                Case "BESTAND"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Bestand")) Then Objekt.Bestand = dr.Reader("Bestand")
                                Case "BESTANDVOR"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("BestandVor")) Then Objekt.BestandVor = dr.Reader("BestandVor")
                                Case "ARTIKELNRKUNDE"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("ArtikelNrKunde")) Then Objekt.ArtikelNrKunde = dr.Reader("ArtikelNrKunde").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Artikelbezeichnung")) Then Objekt.Artikelbezeichnung = dr.Reader("Artikelbezeichnung").ToString
                                Case "MENGENEINHEIT"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Mengeneinheit")) Then Objekt.Mengeneinheit = dr.Reader("Mengeneinheit").ToString
                                Case "ARTIKELGELOESCHT"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("ArtikelGeloescht")) Then Objekt.ArtikelGeloescht = dr.Reader("ArtikelGeloescht")
                                Case "BELEGART"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Belegart")) Then Objekt.Belegart = dr.Reader("Belegart").ToString
                                Case "ARTIKELGRUPPE"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Artikelgruppe")) Then Objekt.Artikelgruppe = dr.Reader("Artikelgruppe").ToString
                                Case "AUFTRAGSNO"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("AuftragsNo")) Then Objekt.AuftragsNo = dr.Reader("AuftragsNo")
                                Case "BESTELLNO"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("BestellNo")) Then Objekt.BestellNo = dr.Reader("BestellNo")
                                Case "PRODUKTIONNO"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("ProduktionNo")) Then Objekt.ProduktionNo = dr.Reader("ProduktionNo")
                                Case "STELLPLATZNO"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("StellplatzNo")) Then Objekt.StellplatzNo = dr.Reader("StellplatzNo")
                                Case "INVENTURPREISNEU"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("InventurPreisNeu")) Then Objekt.InventurPreisNeu = dr.Reader("InventurPreisNeu")
                                Case "INVENTURPREISALT"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("InventurPreisAlt")) Then Objekt.InventurPreisAlt = dr.Reader("InventurPreisAlt")
                                Case "EINKAUFSPREIS"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("EinkaufsPreis")) Then Objekt.EinkaufsPreis = dr.Reader("EinkaufsPreis")
                                Case "REORGJN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("ReorgJN")) Then Objekt.ReorgJN = dr.Reader("ReorgJN")
                                Case "BEMERKUNG"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("Bemerkung")) Then Objekt.Bemerkung = dr.Reader("Bemerkung").ToString
                                Case "GEZAEHLTERBESTAND"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("GezaehlterBestand")) Then Objekt.GezaehlterBestand = dr.Reader("GezaehlterBestand")
                                Case "SOLLEDVBESTAND"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("SollEDVBestand")) Then Objekt.SollEDVBestand = dr.Reader("SollEDVBestand")
                                Case "DURCHSCHNITTEK"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("DurchschnittEK")) Then Objekt.DurchschnittEK = dr.Reader("DurchschnittEK")
                                Case "SDATUM"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("sDatum")) Then Objekt.sDatum = dr.Reader("sDatum").ToString
                                Case "TSTAMP"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("TStamp")) Then Objekt.TStamp = dr.Reader.GetDateTime("TStamp")
                                Case "DBLLAGERBESTAND"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("dblLagerBestand")) Then Objekt.dblLagerBestand = dr.Reader("dblLagerBestand")
                                Case "MENGECHARGEN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("MengeChargen")) Then Objekt.MengeChargen = dr.Reader("MengeChargen")
                                Case "CHARGENJN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("ChargenJN")) Then Objekt.ChargenJN = dr.Reader("ChargenJN")
                                Case "CHARGENDIFFJN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("ChargenDiffJN")) Then Objekt.ChargenDiffJN = dr.Reader("ChargenDiffJN")
                                Case "MENGESN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("MengeSN")) Then Objekt.MengeSN = dr.Reader("MengeSN")
                                Case "SNJN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("SNJN")) Then Objekt.SNJN = dr.Reader("SNJN")
                                Case "SNDIFFJN"
                                    If Not dr.Reader.IsDBNull(dr.Reader.GetOrdinal("SNDiffJN")) Then Objekt.SNDiffJN = dr.Reader("SNDiffJN")

                            End Select
                        Next

                    End If
                    ' Each returned entity records the Database it was read from. Update and
                    ' Delete still use only the Database passed to them as a parameter.
                    Objekt.Database = Datenbank
                    alle.Add(Objekt)
                End While
            End If
        End Using

        Return alle

    End Function

    ''' <summary>
    ''' Prepares text to go between single quotes in Update's statements. Nothing becomes an empty
    ''' string, and any other value is escaped with MySqlHelper.EscapeString, so an apostrophe
    ''' inside, for example, a Bemerkung like it's does not end the SQL string early.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Writes every persisted value of this entity to the row keyed by Nummer. It returns whether
    ''' the executed statement reported a nonzero result. The statement is built only from the
    ''' properties, with strings escaped and numbers formatted by the helpers described below.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' The existence check uses Nummer as it is before any new number is drawn, so an entity
        ' still at -1 is looked up as -1.
        Dim istInDB As Boolean = altatec.Database.MySql.existsRecord("lagerbewegung", "Nummer", Nummer, Datenbank)
        Dim Statement As String = String.Empty

        ' Outcomes by case: if the row exists, an UPDATE runs whatever AnlegenWennNeu is. If the
        ' row is absent and AnlegenWennNeu is True, an INSERT runs. If the row is absent and
        ' AnlegenWennNeu is False, the UPDATE runs too, matches no row, and so yields False.
        If Not istInDB And AnlegenWennNeu Then

            ' Only -1 draws the next number from ZählerID for this table; any other Nummer the
            ' caller set is inserted unchanged. When Datenbank is Nothing, the If operator falls
            ' back to a new Database object for this lookup only, while existsRecord and
            ' ExecuteNonQuery still receive Datenbank itself.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("lagerbewegung")

            ' Inserts 40 columns, which are all the fields except TStamp. Datum goes through
            ' SqlDatum, Doubles through SqlZahl, strings through SqlText inside quotes, and Long
            ' and Integer values are concatenated directly. For example, Nummer 17 with User left
            ' as Nothing starts VALUES (17, and puts '' in the User position.
            Statement = "INSERT INTO lagerbewegung(Nummer, Artikelnummer, Datum, User, Auftrag, Bewegung, LAuftrag, BestellNr, EK, EKGesamt, VK, VKGesamt, Bestand, BestandVor, ArtikelNrKunde, Artikelbezeichnung, Mengeneinheit, ArtikelGeloescht, Belegart, Artikelgruppe, AuftragsNo, BestellNo, ProduktionNo, StellplatzNo, InventurPreisNeu, InventurPreisAlt, EinkaufsPreis, ReorgJN, Bemerkung, GezaehlterBestand, SollEDVBestand, DurchschnittEK, sDatum, dblLagerBestand, MengeChargen, ChargenJN, ChargenDiffJN, MengeSN, SNJN, SNDiffJN) VALUES (" & Nummer & ", " & Artikelnummer & ", '" & SqlDatum(Datum) & "', '" & SqlText(User) & "', '" & SqlText(Auftrag) & "', " & SqlZahl(Bewegung) & ", " & LAuftrag & ", " & BestellNr & ", " & SqlZahl(EK) & ", " & SqlZahl(EKGesamt) & ", " & SqlZahl(VK) & ", " & SqlZahl(VKGesamt) & ", " & SqlZahl(Bestand) & ", " & SqlZahl(BestandVor) & ", '" & SqlText(ArtikelNrKunde) & "', '" & SqlText(Artikelbezeichnung) & "', '" & SqlText(Mengeneinheit) & "', " & ArtikelGeloescht & ", '" & SqlText(Belegart) & "', '" & SqlText(Artikelgruppe) & "', " & AuftragsNo & ", " & BestellNo & ", " & ProduktionNo & ", " & StellplatzNo & ", " & SqlZahl(InventurPreisNeu) & ", " & SqlZahl(InventurPreisAlt) & ", " & SqlZahl(EinkaufsPreis) & ", " & ReorgJN & ", '" & SqlText(Bemerkung) & "', " & SqlZahl(GezaehlterBestand) & ", " & SqlZahl(SollEDVBestand) & ", " & SqlZahl(DurchschnittEK) & ", '" & SqlText(sDatum) & "', " & SqlZahl(dblLagerBestand) & ", " & SqlZahl(MengeChargen) & ", " & ChargenJN & ", " & ChargenDiffJN & ", " & SqlZahl(MengeSN) & ", " & SNJN & ", " & SNDiffJN & ");"
        Else
            ' Sets the same 40 columns and finds the row through WHERE Nummer. Nummer is set to
            ' the value it is matched by, so this path never changes a row's key.
            Statement = "UPDATE lagerbewegung SET Nummer = " & Nummer & ", Artikelnummer = " & Artikelnummer & ", Datum = '" & SqlDatum(Datum) & "', User = '" & SqlText(User) & "', Auftrag = '" & SqlText(Auftrag) & "', Bewegung = " & SqlZahl(Bewegung) & ", LAuftrag = " & LAuftrag & ", BestellNr = " & BestellNr & ", EK = " & SqlZahl(EK) & ", EKGesamt = " & SqlZahl(EKGesamt) & ", VK = " & SqlZahl(VK) & ", VKGesamt = " & SqlZahl(VKGesamt) & ", Bestand = " & SqlZahl(Bestand) & ", BestandVor = " & SqlZahl(BestandVor) & ", ArtikelNrKunde = '" & SqlText(ArtikelNrKunde) & "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', Mengeneinheit = '" & SqlText(Mengeneinheit) & "', ArtikelGeloescht = " & ArtikelGeloescht & ", Belegart = '" & SqlText(Belegart) & "', Artikelgruppe = '" & SqlText(Artikelgruppe) & "', AuftragsNo = " & AuftragsNo & ", BestellNo = " & BestellNo & ", ProduktionNo = " & ProduktionNo & ", StellplatzNo = " & StellplatzNo & ", InventurPreisNeu = " & SqlZahl(InventurPreisNeu) & ", InventurPreisAlt = " & SqlZahl(InventurPreisAlt) & ", EinkaufsPreis = " & SqlZahl(EinkaufsPreis) & ", ReorgJN = " & ReorgJN & ", Bemerkung = '" & SqlText(Bemerkung) & "', GezaehlterBestand = " & SqlZahl(GezaehlterBestand) & ", SollEDVBestand = " & SqlZahl(SollEDVBestand) & ", DurchschnittEK = " & SqlZahl(DurchschnittEK) & ", sDatum = '" & SqlText(sDatum) & "', dblLagerBestand = " & SqlZahl(dblLagerBestand) & ", MengeChargen = " & SqlZahl(MengeChargen) & ", ChargenJN = " & ChargenJN & ", ChargenDiffJN = " & ChargenDiffJN & ", MengeSN = " & SqlZahl(MengeSN) & ", SNJN = " & SNJN & ", SNDiffJN = " & SNDiffJN & " WHERE Nummer = " & Nummer & ";"
        End If

        ' The value returned by ExecuteNonQuery is passed to Convert.ToBoolean, so a numeric 0
        ' gives False and any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Statement, Datenbank))

    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this entity's Nummer and returns True for a nonzero
    ''' result; an entity still at -1 targets Nummer = -1. The object keeps all its values, so a
    ''' later Update with AnlegenWennNeu True finds no row and inserts it again under the same
    ''' Nummer.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM lagerbewegung WHERE Nummer = " & Nummer, Datenbank))

    End Function

End Class
