Imports altatec.Database
Imports altatec.MVVM

''' <summary>
''' NotifyPropertyChanged and the Database property set after loading are not declared in this
''' class, so they come from EntitieBase.
''' </summary>
Public Class besuchsbericht
    Inherits EntitieBase

''' <summary>
''' -1 marks a record that has no number yet; Update replaces it with the next counter value before
''' an INSERT, and Delete on an unsaved instance targets Nummer = -1.
''' </summary>
Private _Nummer As Int64=-1
Private _ALTATECNummer As Int64
Private _Bemerkungen As String
Private _Anwender As String
Private _Besucht_Am As Date
Private _Uhrzeit As Date
Private _ASP As String
''' <summary>
''' These Int32 columns and the Int64 ones below are spliced into SQL as bare numbers, while the
''' String fields are quoted and escaped.
''' </summary>
Private _Erstbesuch As Int32
Private _Laufender_Besuch As Int32
Private _Anfrage_erhalten As Int32
Private _Auftrag_erhalten As Int32
Private _Abteilung As String
Private _Projektnummer As String
Private _SicherheitsStufe As Int32
Private _Ue48 As Int64
Private _Ue49 As Int32
Private _Ue50 As Int64
Private _ScannDatei As String
Private _ASPNummer As Int64
''' <summary>
''' _TStamp is filled when reading and by the long constructor, but Update neither inserts nor
''' updates a TStamp column, so setting it does not persist it through this class.
''' </summary>
Private _TStamp As Date
Private _TKBNummer As Int64
Private _SonstigesText01 As String
Private _SonstigesText02 As String
Private _SonstigesText03 As String
Private _SonstigesText04 As String
Private _ALTATECNummer2 As Int64
Private _ALTATECNummer3 As Int64
Private _ALTATECNummer4 As Int64
Private _ALTATECNummer5 As Int64
Private _ALTATECNummer6 As Int64
Private _ALTATECNummer7 As Int64
Private _ALTATECNummer8 As Int64
Private _Betreff As String


    ''' <summary>
    ''' Leaves every field at its default with Nummer at -1, so a new instance saved with
    ''' AnlegenWennNeu True gets a fresh counter value.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications fire during construction.
    ''' The emisnummer parameters fill the ALTATECNummer fields, matching the EMISNUMMER aliases
    ''' accepted by Getbesuchsbericht. Arguments are positional and many share a type, so swapped
    ''' arguments compile without complaint.
    ''' </summary>
    Sub New(nummer As Int64, emisnummer As Int64, bemerkungen As String, anwender As String, besucht_am As Date, uhrzeit As Date, asp As String, erstbesuch As Int32, laufender_besuch As Int32, anfrage_erhalten As Int32, auftrag_erhalten As Int32, abteilung As String, projektnummer As String, sicherheitsstufe As Int32, ue48 As Int64, ue49 As Int32, ue50 As Int64, scanndatei As String, aspnummer As Int64, tstamp As Date, tkbnummer As Int64, sonstigestext01 As String, sonstigestext02 As String, sonstigestext03 As String, sonstigestext04 As String, emisnummer2 As Int64, emisnummer3 As Int64, emisnummer4 As Int64, emisnummer5 As Int64, emisnummer6 As Int64, emisnummer7 As Int64, emisnummer8 As Int64, betreff As String)
        _Nummer = nummer
_ALTATECNummer = emisnummer
_Bemerkungen = bemerkungen
_Anwender = anwender
_Besucht_Am = besucht_am
_Uhrzeit = uhrzeit
_ASP = asp
_Erstbesuch = erstbesuch
_Laufender_Besuch = laufender_besuch
_Anfrage_erhalten = anfrage_erhalten
_Auftrag_erhalten = auftrag_erhalten
_Abteilung = abteilung
_Projektnummer = projektnummer
_SicherheitsStufe = sicherheitsstufe
_Ue48 = ue48
_Ue49 = ue49
_Ue50 = ue50
_ScannDatei = scanndatei
_ASPNummer = aspnummer
_TStamp = tstamp
_TKBNummer = tkbnummer
_SonstigesText01 = sonstigestext01
_SonstigesText02 = sonstigestext02
_SonstigesText03 = sonstigestext03
_SonstigesText04 = sonstigestext04
_ALTATECNummer2 = emisnummer2
_ALTATECNummer3 = emisnummer3
_ALTATECNummer4 = emisnummer4
_ALTATECNummer5 = emisnummer5
_ALTATECNummer6 = emisnummer6
_ALTATECNummer7 = emisnummer7
_ALTATECNummer8 = emisnummer8
_Betreff = betreff

    End Sub

    ''' <summary>
    ''' Every setter in this class stores the value and then raises a notification under the
    ''' property's own name, even when the value did not change; renaming a property means renaming
    ''' its string too.
    ''' </summary>
    Public Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

Public Property ALTATECNummer As Int64
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Int64)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

Public Property Bemerkungen As String
        Get
            Return _Bemerkungen
        End Get
        Set(value As String)
            _Bemerkungen = value
            NotifyPropertyChanged("Bemerkungen")
        End Set
    End Property

Public Property Anwender As String
        Get
            Return _Anwender
        End Get
        Set(value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property

Public Property Besucht_Am As Date
        Get
            Return _Besucht_Am
        End Get
        Set(value As Date)
            _Besucht_Am = value
            NotifyPropertyChanged("Besucht_Am")
        End Set
    End Property

Public Property Uhrzeit As Date
        Get
            Return _Uhrzeit
        End Get
        Set(value As Date)
            _Uhrzeit = value
            NotifyPropertyChanged("Uhrzeit")
        End Set
    End Property

Public Property ASP As String
        Get
            Return _ASP
        End Get
        Set(value As String)
            _ASP = value
            NotifyPropertyChanged("ASP")
        End Set
    End Property

Public Property Erstbesuch As Int32
        Get
            Return _Erstbesuch
        End Get
        Set(value As Int32)
            _Erstbesuch = value
            NotifyPropertyChanged("Erstbesuch")
        End Set
    End Property

Public Property Laufender_Besuch As Int32
        Get
            Return _Laufender_Besuch
        End Get
        Set(value As Int32)
            _Laufender_Besuch = value
            NotifyPropertyChanged("Laufender_Besuch")
        End Set
    End Property

Public Property Anfrage_erhalten As Int32
        Get
            Return _Anfrage_erhalten
        End Get
        Set(value As Int32)
            _Anfrage_erhalten = value
            NotifyPropertyChanged("Anfrage_erhalten")
        End Set
    End Property

Public Property Auftrag_erhalten As Int32
        Get
            Return _Auftrag_erhalten
        End Get
        Set(value As Int32)
            _Auftrag_erhalten = value
            NotifyPropertyChanged("Auftrag_erhalten")
        End Set
    End Property

Public Property Abteilung As String
        Get
            Return _Abteilung
        End Get
        Set(value As String)
            _Abteilung = value
            NotifyPropertyChanged("Abteilung")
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

Public Property SicherheitsStufe As Int32
        Get
            Return _SicherheitsStufe
        End Get
        Set(value As Int32)
            _SicherheitsStufe = value
            NotifyPropertyChanged("SicherheitsStufe")
        End Set
    End Property

Public Property Ue48 As Int64
        Get
            Return _Ue48
        End Get
        Set(value As Int64)
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
    End Property

Public Property Ue49 As Int32
        Get
            Return _Ue49
        End Get
        Set(value As Int32)
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
    End Property

Public Property Ue50 As Int64
        Get
            Return _Ue50
        End Get
        Set(value As Int64)
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
    End Property

Public Property ScannDatei As String
        Get
            Return _ScannDatei
        End Get
        Set(value As String)
            _ScannDatei = value
            NotifyPropertyChanged("ScannDatei")
        End Set
    End Property

Public Property ASPNummer As Int64
        Get
            Return _ASPNummer
        End Get
        Set(value As Int64)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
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

Public Property TKBNummer As Int64
        Get
            Return _TKBNummer
        End Get
        Set(value As Int64)
            _TKBNummer = value
            NotifyPropertyChanged("TKBNummer")
        End Set
    End Property

Public Property SonstigesText01 As String
        Get
            Return _SonstigesText01
        End Get
        Set(value As String)
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property

Public Property SonstigesText02 As String
        Get
            Return _SonstigesText02
        End Get
        Set(value As String)
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property

Public Property SonstigesText03 As String
        Get
            Return _SonstigesText03
        End Get
        Set(value As String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property

Public Property SonstigesText04 As String
        Get
            Return _SonstigesText04
        End Get
        Set(value As String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property

Public Property ALTATECNummer2 As Int64
        Get
            Return _ALTATECNummer2
        End Get
        Set(value As Int64)
            _ALTATECNummer2 = value
            NotifyPropertyChanged("ALTATECNummer2")
        End Set
    End Property

Public Property ALTATECNummer3 As Int64
        Get
            Return _ALTATECNummer3
        End Get
        Set(value As Int64)
            _ALTATECNummer3 = value
            NotifyPropertyChanged("ALTATECNummer3")
        End Set
    End Property

Public Property ALTATECNummer4 As Int64
        Get
            Return _ALTATECNummer4
        End Get
        Set(value As Int64)
            _ALTATECNummer4 = value
            NotifyPropertyChanged("ALTATECNummer4")
        End Set
    End Property

Public Property ALTATECNummer5 As Int64
        Get
            Return _ALTATECNummer5
        End Get
        Set(value As Int64)
            _ALTATECNummer5 = value
            NotifyPropertyChanged("ALTATECNummer5")
        End Set
    End Property

Public Property ALTATECNummer6 As Int64
        Get
            Return _ALTATECNummer6
        End Get
        Set(value As Int64)
            _ALTATECNummer6 = value
            NotifyPropertyChanged("ALTATECNummer6")
        End Set
    End Property

Public Property ALTATECNummer7 As Int64
        Get
            Return _ALTATECNummer7
        End Get
        Set(value As Int64)
            _ALTATECNummer7 = value
            NotifyPropertyChanged("ALTATECNummer7")
        End Set
    End Property

Public Property ALTATECNummer8 As Int64
        Get
            Return _ALTATECNummer8
        End Get
        Set(value As Int64)
            _ALTATECNummer8 = value
            NotifyPropertyChanged("ALTATECNummer8")
        End Set
    End Property

Public Property Betreff As String
        Get
            Return _Betreff
        End Get
        Set(value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property




    ''' <summary>
    ''' sFelder is either "*" or a comma-separated column list, optionally prefixed with
    ''' "besuchsbericht."; WhereBediengung is SQL text placed after WHERE, or String.Empty for no
    ''' filter. No state of the calling instance is read, so any instance, even New
    ''' besuchsbericht(), can serve as the caller.
    ''' </summary>
    Public Function Getbesuchsbericht(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of besuchsbericht)
        Dim Tabelle As New ObjectModel.ObservableCollection(Of besuchsbericht), strSQL As String = String.Empty

        ' Runs on every call before the query is built.
        Call altatecClient.Init(Nothing)

        ' Field names are upper-cased and stripped of the table prefix so they match the Case
        ' labels below, e.g. "besuchsbericht.Nummer, Betreff" becomes "NUMMER" and " BETREFF". The
        ' SQL itself still uses sFelder unchanged.
        Dim arrFelder() As String = Split(sFelder.ToUpper.Replace("BESUCHSBERICHT.", ""), ",")

        ' Covers the four combinations of all columns versus listed columns and filtered versus
        ' unfiltered.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM besuchsbericht;"
            Else
                strSQL = String.Format("SELECT * FROM besuchsbericht WHERE {0}; ", WhereBediengung)
            End If
        ElseIf WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM besuchsbericht;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM besuchsbericht WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' This assignment determines the statement passed to GetContainer; because sFelder is
        ' inserted verbatim, "*" still yields SELECT *. Example: sFelder "Nummer,Betreff" and
        ' WhereBediengung "Nummer > 10" give "SELECT Nummer,Betreff FROM besuchsbericht WHERE
        ' Nummer > 10; ".
        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM besuchsbericht;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM besuchsbericht WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using disposes the container and its reader when the loop ends or throws; an exception
        ' in any row propagates and no collection is returned.
        Using retVal = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            ' With no rows the loop is skipped and an empty collection, not Nothing, is returned.
            If retVal.Reader.HasRows Then
                While retVal.Reader.Read()
                    ' Each row starts from a fresh instance with Nummer -1 and default values, so
                    ' columns that are NULL or were not selected keep those defaults.
                    Dim neueMeldung As New besuchsbericht()

                    ' For "*" the NULL checks use ordinals 0 to 32 while the values are fetched by
                    ' name, so this branch depends on the table's column order matching the order
                    ' listed here; a reordered table would test one column and read another.
                    If sFelder = "*" Then
                        ' The reader returns Object, which is converted implicitly to the
                        ' property's numeric type on assignment.
                        If Not retVal.Reader.IsDBNull(0) Then neueMeldung.Nummer = retVal.Reader("Nummer")
                        If Not retVal.Reader.IsDBNull(1) Then neueMeldung.ALTATECNummer = retVal.Reader("ALTATECNummer")
                        If Not retVal.Reader.IsDBNull(2) Then neueMeldung.Bemerkungen = retVal.Reader("Bemerkungen").ToString
                        If Not retVal.Reader.IsDBNull(3) Then neueMeldung.Anwender = retVal.Reader("Anwender").ToString
			If Not retVal.Reader.IsDBNull(4) Then neueMeldung.Besucht_Am = retVal.Reader.GetDateTime("Besucht_Am")
			If Not retVal.Reader.IsDBNull(5) Then neueMeldung.Uhrzeit = retVal.Reader.GetDateTime("Uhrzeit")
			If Not retVal.Reader.IsDBNull(6) Then neueMeldung.ASP = retVal.Reader("ASP").ToString
			If Not retVal.Reader.IsDBNull(7) Then neueMeldung.Erstbesuch = retVal.Reader("Erstbesuch")
			If Not retVal.Reader.IsDBNull(8) Then neueMeldung.Laufender_Besuch = retVal.Reader("Laufender_Besuch")
			If Not retVal.Reader.IsDBNull(9) Then neueMeldung.Anfrage_erhalten = retVal.Reader("Anfrage_erhalten")
			If Not retVal.Reader.IsDBNull(10) Then neueMeldung.Auftrag_erhalten = retVal.Reader("Auftrag_erhalten")
			If Not retVal.Reader.IsDBNull(11) Then neueMeldung.Abteilung = retVal.Reader("Abteilung").ToString
			If Not retVal.Reader.IsDBNull(12) Then neueMeldung.Projektnummer = retVal.Reader("Projektnummer").ToString
			If Not retVal.Reader.IsDBNull(13) Then neueMeldung.SicherheitsStufe = retVal.Reader("SicherheitsStufe")
			If Not retVal.Reader.IsDBNull(14) Then neueMeldung.Ue48 = retVal.Reader("Ue48")
			If Not retVal.Reader.IsDBNull(15) Then neueMeldung.Ue49 = retVal.Reader("Ue49")
			If Not retVal.Reader.IsDBNull(16) Then neueMeldung.Ue50 = retVal.Reader("Ue50")
			If Not retVal.Reader.IsDBNull(17) Then neueMeldung.ScannDatei = retVal.Reader("ScannDatei").ToString
			If Not retVal.Reader.IsDBNull(18) Then neueMeldung.ASPNummer = retVal.Reader("ASPNummer")
			If Not retVal.Reader.IsDBNull(19) Then neueMeldung.TStamp = retVal.Reader.GetDateTime("TStamp")
			If Not retVal.Reader.IsDBNull(20) Then neueMeldung.TKBNummer = retVal.Reader("TKBNummer")
			If Not retVal.Reader.IsDBNull(21) Then neueMeldung.SonstigesText01 = retVal.Reader("SonstigesText01").ToString
			If Not retVal.Reader.IsDBNull(22) Then neueMeldung.SonstigesText02 = retVal.Reader("SonstigesText02").ToString
			If Not retVal.Reader.IsDBNull(23) Then neueMeldung.SonstigesText03 = retVal.Reader("SonstigesText03").ToString
			If Not retVal.Reader.IsDBNull(24) Then neueMeldung.SonstigesText04 = retVal.Reader("SonstigesText04").ToString
			If Not retVal.Reader.IsDBNull(25) Then neueMeldung.ALTATECNummer2 = retVal.Reader("ALTATECNummer2")
			If Not retVal.Reader.IsDBNull(26) Then neueMeldung.ALTATECNummer3 = retVal.Reader("ALTATECNummer3")
			If Not retVal.Reader.IsDBNull(27) Then neueMeldung.ALTATECNummer4 = retVal.Reader("ALTATECNummer4")
			If Not retVal.Reader.IsDBNull(28) Then neueMeldung.ALTATECNummer5 = retVal.Reader("ALTATECNummer5")
			If Not retVal.Reader.IsDBNull(29) Then neueMeldung.ALTATECNummer6 = retVal.Reader("ALTATECNummer6")
			If Not retVal.Reader.IsDBNull(30) Then neueMeldung.ALTATECNummer7 = retVal.Reader("ALTATECNummer7")
			If Not retVal.Reader.IsDBNull(31) Then neueMeldung.ALTATECNummer8 = retVal.Reader("ALTATECNummer8")
			If Not retVal.Reader.IsDBNull(32) Then neueMeldung.Betreff = retVal.Reader("Betreff").ToString
                    Else
                        ' Only listed fields are read. A name without a matching Case is skipped
                        ' silently, while a listed name missing from the result makes GetOrdinal
                        ' throw, for example when sFelder renames a column with an alias.
                        For Each Feld As String In arrFelder
                            ' Trim removes the spaces Split leaves after commas, so " BETREFF"
                            ' matches "BETREFF".
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Nummer")) Then neueMeldung.Nummer = retVal.Reader("Nummer")
                                ' EMISNUMMER is accepted as an alias in the field list, but the
                                ' reader is still asked for a column named ALTATECNummer, so the
                                ' query must return that name.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer")) Then neueMeldung.ALTATECNummer = retVal.Reader("ALTATECNummer")
                                Case "BEMERKUNGEN"
                                    If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Bemerkungen")) Then neueMeldung.Bemerkungen = retVal.Reader("Bemerkungen").ToString
                                Case "ANWENDER"
                                    If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Anwender")) Then neueMeldung.Anwender = retVal.Reader("Anwender").ToString
					Case "BESUCHT_AM"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Besucht_Am")) Then neueMeldung.Besucht_Am = retVal.Reader.GetDateTime("Besucht_Am")
					Case "UHRZEIT"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Uhrzeit")) Then neueMeldung.Uhrzeit = retVal.Reader.GetDateTime("Uhrzeit")
					Case "ASP"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ASP")) Then neueMeldung.ASP = retVal.Reader("ASP").ToString
					Case "ERSTBESUCH"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Erstbesuch")) Then neueMeldung.Erstbesuch = retVal.Reader("Erstbesuch")
					Case "LAUFENDER_BESUCH"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Laufender_Besuch")) Then neueMeldung.Laufender_Besuch = retVal.Reader("Laufender_Besuch")
					Case "ANFRAGE_ERHALTEN"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Anfrage_erhalten")) Then neueMeldung.Anfrage_erhalten = retVal.Reader("Anfrage_erhalten")
					Case "AUFTRAG_ERHALTEN"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Auftrag_erhalten")) Then neueMeldung.Auftrag_erhalten = retVal.Reader("Auftrag_erhalten")
					Case "ABTEILUNG"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Abteilung")) Then neueMeldung.Abteilung = retVal.Reader("Abteilung").ToString
					Case "PROJEKTNUMMER"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Projektnummer")) Then neueMeldung.Projektnummer = retVal.Reader("Projektnummer").ToString
					Case "SICHERHEITSSTUFE"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("SicherheitsStufe")) Then neueMeldung.SicherheitsStufe = retVal.Reader("SicherheitsStufe")
					Case "UE48"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Ue48")) Then neueMeldung.Ue48 = retVal.Reader("Ue48")
					Case "UE49"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Ue49")) Then neueMeldung.Ue49 = retVal.Reader("Ue49")
					Case "UE50"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Ue50")) Then neueMeldung.Ue50 = retVal.Reader("Ue50")
					Case "SCANNDATEI"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ScannDatei")) Then neueMeldung.ScannDatei = retVal.Reader("ScannDatei").ToString
					Case "ASPNUMMER"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ASPNummer")) Then neueMeldung.ASPNummer = retVal.Reader("ASPNummer")
					Case "TSTAMP"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("TStamp")) Then neueMeldung.TStamp = retVal.Reader.GetDateTime("TStamp")
					Case "TKBNUMMER"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("TKBNummer")) Then neueMeldung.TKBNummer = retVal.Reader("TKBNummer")
					Case "SONSTIGESTEXT01"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("SonstigesText01")) Then neueMeldung.SonstigesText01 = retVal.Reader("SonstigesText01").ToString
					Case "SONSTIGESTEXT02"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("SonstigesText02")) Then neueMeldung.SonstigesText02 = retVal.Reader("SonstigesText02").ToString
					Case "SONSTIGESTEXT03"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("SonstigesText03")) Then neueMeldung.SonstigesText03 = retVal.Reader("SonstigesText03").ToString
					Case "SONSTIGESTEXT04"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("SonstigesText04")) Then neueMeldung.SonstigesText04 = retVal.Reader("SonstigesText04").ToString
					Case "EMISNUMMER2", "ALTATECNUMMER2"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer2")) Then neueMeldung.ALTATECNummer2 = retVal.Reader("ALTATECNummer2")
					Case "EMISNUMMER3", "ALTATECNUMMER3"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer3")) Then neueMeldung.ALTATECNummer3 = retVal.Reader("ALTATECNummer3")
					Case "EMISNUMMER4", "ALTATECNUMMER4"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer4")) Then neueMeldung.ALTATECNummer4 = retVal.Reader("ALTATECNummer4")
					Case "EMISNUMMER5", "ALTATECNUMMER5"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer5")) Then neueMeldung.ALTATECNummer5 = retVal.Reader("ALTATECNummer5")
					Case "EMISNUMMER6", "ALTATECNUMMER6"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer6")) Then neueMeldung.ALTATECNummer6 = retVal.Reader("ALTATECNummer6")
					Case "EMISNUMMER7", "ALTATECNUMMER7"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer7")) Then neueMeldung.ALTATECNummer7 = retVal.Reader("ALTATECNummer7")
					Case "EMISNUMMER8", "ALTATECNUMMER8"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("ALTATECNummer8")) Then neueMeldung.ALTATECNummer8 = retVal.Reader("ALTATECNummer8")
					Case "BETREFF"
						If Not retVal.Reader.IsDBNull(retVal.Reader.GetOrdinal("Betreff")) Then neueMeldung.Betreff = retVal.Reader("Betreff").ToString
                            End Select
                        Next
                    End If

                    ' Each loaded instance keeps a reference to the database it was read from.
                    neueMeldung.Database = Datenbank

                    ' Every Add raises the collection's change event, one per row.
                    Tabelle.Add(neueMeldung)
                End While
            End If
        End Using

        Return Tabelle
    End Function


''' <summary>
''' Returns True when the executed statement yields a nonzero result. When the record is missing and
''' AnlegenWennNeu is False, an UPDATE is still built, and it matches no row.
''' </summary>
Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
' The INSERT-or-UPDATE choice rests on this database lookup of the current Nummer, not on whether
' Nummer is -1.
Dim blnExists As Boolean = altatec.Database.MySql.existsRecord("besuchsbericht", "Nummer", Nummer, Datenbank)
Dim SQL As String = String.Empty

if Not blnExists And AnlegenWennNeu Then
' Only an unassigned number (-1) is replaced, and the setter raises its notification. When
' Datenbank is Nothing, a new Database instance supplies the counter value, while the existence
' check and the statement still receive Datenbank.
If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database).ZählerID("besuchsbericht")
' The value list must stay in the same order as the column list. Strings are escaped and wrapped
' in single quotes; a property that is Nothing passes through SqlText unchanged and concatenates
' as empty, so it is stored as '' rather than NULL. Numbers go in unquoted, e.g. Nummer 42 gives
' "VALUES (42, ...".
SQL = "INSERT INTO besuchsbericht(Nummer, ALTATECNummer, Bemerkungen, Anwender, Besucht_Am, Uhrzeit, ASP, Erstbesuch, Laufender_Besuch, Anfrage_erhalten, Auftrag_erhalten, Abteilung, Projektnummer, SicherheitsStufe, Ue48, Ue49, Ue50, ScannDatei, ASPNummer, TKBNummer, SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, ALTATECNummer2, ALTATECNummer3, ALTATECNummer4, ALTATECNummer5, ALTATECNummer6, ALTATECNummer7, ALTATECNummer8, Betreff) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(Bemerkungen) & "', '" & SqlText(Anwender) & "', '" & SqlDatum(Besucht_Am) & "', '" & SqlDatum(Uhrzeit) & "', '" & SqlText(ASP) & "', " & Erstbesuch & ", " & Laufender_Besuch & ", " & Anfrage_erhalten & ", " & Auftrag_erhalten & ", '" & SqlText(Abteilung) & "', '" & SqlText(Projektnummer) & "', " & SicherheitsStufe & ", " & Ue48 & ", " & Ue49 & ", " & Ue50 & ", '" & SqlText(ScannDatei) & "', " & ASPNummer & ", " & TKBNummer & ", '" & SqlText(SonstigesText01) & "', '" & SqlText(SonstigesText02) & "', '" & SqlText(SonstigesText03) & "', '" & SqlText(SonstigesText04) & "', " & ALTATECNummer2 & ", " & ALTATECNummer3 & ", " & ALTATECNummer4 & ", " & ALTATECNummer5 & ", " & ALTATECNummer6 & ", " & ALTATECNummer7 & ", " & ALTATECNummer8 & ", '" & SqlText(Betreff) & "');"

Else
' Writes every column except TStamp, including Nummer with its own value; since the WHERE uses the
' same Nummer, this statement never renumbers a record.
SQL = "UPDATE besuchsbericht SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Bemerkungen = '" & SqlText(Bemerkungen) & "', Anwender = '" & SqlText(Anwender) & "', Besucht_Am = '" & SqlDatum(Besucht_Am) & "', Uhrzeit = '" & SqlDatum(Uhrzeit) & "', ASP = '" & SqlText(ASP) & "', Erstbesuch = " & Erstbesuch & ", Laufender_Besuch = " & Laufender_Besuch & ", Anfrage_erhalten = " & Anfrage_erhalten & ", Auftrag_erhalten = " & Auftrag_erhalten & ", Abteilung = '" & SqlText(Abteilung) & "', Projektnummer = '" & SqlText(Projektnummer) & "', SicherheitsStufe = " & SicherheitsStufe & ", Ue48 = " & Ue48 & ", Ue49 = " & Ue49 & ", Ue50 = " & Ue50 & ", ScannDatei = '" & SqlText(ScannDatei) & "', ASPNummer = " & ASPNummer & ", TKBNummer = " & TKBNummer & ", SonstigesText01 = '" & SqlText(SonstigesText01) & "', SonstigesText02 = '" & SqlText(SonstigesText02) & "', SonstigesText03 = '" & SqlText(SonstigesText03) & "', SonstigesText04 = '" & SqlText(SonstigesText04) & "', ALTATECNummer2 = " & ALTATECNummer2 & ", ALTATECNummer3 = " & ALTATECNummer3 & ", ALTATECNummer4 = " & ALTATECNummer4 & ", ALTATECNummer5 = " & ALTATECNummer5 & ", ALTATECNummer6 = " & ALTATECNummer6 & ", ALTATECNummer7 = " & ALTATECNummer7 & ", ALTATECNummer8 = " & ALTATECNummer8 & ", Betreff = '" & SqlText(Betreff) & "' WHERE Nummer = " & Nummer & ";"
End If

' Convert.ToBoolean maps a numeric result of 0 to False and any other value to True.
Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
End Function


''' <summary>
''' Deletes by the current Nummer only and leaves the instance's values intact, so a later Update
''' with AnlegenWennNeu True would insert the row again under the same number.
''' </summary>
Public Function Delete(Datenbank As Database.Database) As Boolean
Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM besuchsbericht WHERE Nummer = " & Nummer, Datenbank))
End Function


    ''' <summary>
    ''' Returns Nothing for Nothing so the caller's concatenation yields an empty literal; otherwise
    ''' the MySQL connector's EscapeString escapes quotes and other special characters for use
    ''' inside a single-quoted literal.
    ''' </summary>
    Private Shared Function SqlText(Wert As String) As String
        If Wert Is Nothing Then Return Wert
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function


End Class
