Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Database

''' <summary>
''' Maps one row of the speditionsauftraege table to a bindable object and moves such rows between
''' the MySQL database and the program. Getspeditionsauftraege builds a SELECT from a field list and
''' a WHERE text. It reads each row into a new instance through the property setters and gives every
''' instance the Database it was read from. Update and Delete pass that stored Database and the key
''' Nummer to the shared MySql helpers to write or remove the row. Every setter raises a change
''' notification through the base class, including the ones run while loading.
''' </summary>
Public Class speditionsauftraege
    Inherits EntitieBase

#Region "Eigenschaften"
    ''' <summary>
    ''' -1 marks a record that has no number yet, and Update swaps it for a counter value before
    ''' inserting. A row loaded with a NULL Nummer keeps -1 as well.
    ''' </summary>
    Private _Nummer As Long = -1 'Primary Key
    Private _Versand_FB As String 
    Private _Versand_Strasse As String 
    Private _Versand_PLZ As String 
    Private _Versand_Ort As String 
    Private _Versand_Telefon As String 
    Private _Versand_ALTATECNummer As Long 
    Private _Versand_Bemerkung As String 
    ''' <summary>
    ''' Kept as Integer, not Boolean. Both SQL statements in Update write it as a bare number, so
    ''' any integer the column holds is written back unchanged.
    ''' </summary>
    Private _KassierenJN As Integer 
    ''' <summary>
    ''' Left unset, a Date field holds Date.MinValue, and Update still passes that value through
    ''' SqlDatum like any other date.
    ''' </summary>
    Private _Lieferdatum As Date 
    Private _Ladedatum As Date 
    ''' <summary>
    ''' Stored as text rather than a Date, so it is escaped and quoted like the other strings when
    ''' written.
    ''' </summary>
    Private _Ladezeit As String 
    Private _Menge As Double 
    Private _AnzahlPaletten As Double 
    Private _Gewicht As Double 
    Private _Entfernung As Double 
    Private _Spedition_FB1 As String 
    Private _Spedition_FB2 As String 
    Private _Spedition_Strasse As String 
    Private _Spedition_PLZ As String 
    Private _Spedition_Ort As String 
    Private _Spedition_Email As String 
    Private _Spedition_Telefon As String 
    Private _Spedition_Telefax As String 
    Private _Spedition_ALTATECNummer As Long 
    Private _Spedition_EK As Double 
    Private _Spedition_VK As Double 
    ''' <summary>
    ''' Written as a bare number in both statements. It holds 0 when the column was NULL, not
    ''' selected, or never set on a new instance.
    ''' </summary>
    Private _AuftragKopfNummer As Long 
    Private _AuftragPOSNummer As Long 
    Private _VersendetJN As Integer 
    Private _AbgeschlossenJN As Integer 
    ''' <summary>
    ''' Read from the table, but neither the INSERT nor the UPDATE in Update names this column, so
    ''' changing the property does not alter the stored row.
    ''' </summary>
    Private _TStamp As Date 

    ''' <summary>
    ''' Leaves every field at its default, so Nummer starts at -1 and Update will draw a new number
    ''' for an instance built this way.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Fills every field from a complete row in table column order; versand_emisnummer and
    ''' spedition_emisnummer go into the two ALTATECNummer fields. It assigns the backing fields
    ''' directly, so unlike the setters it raises no change notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long,ByVal versand_fb As String,ByVal versand_strasse As String,ByVal versand_plz As String,ByVal versand_ort As String,ByVal versand_telefon As String,ByVal versand_emisnummer As Long,ByVal versand_bemerkung As String,ByVal kassierenjn As Integer,ByVal lieferdatum As Date,ByVal ladedatum As Date,ByVal ladezeit As String,ByVal menge As Double,ByVal anzahlpaletten As Double,ByVal gewicht As Double,ByVal entfernung As Double,ByVal spedition_fb1 As String,ByVal spedition_fb2 As String,ByVal spedition_strasse As String,ByVal spedition_plz As String,ByVal spedition_ort As String,ByVal spedition_email As String,ByVal spedition_telefon As String,ByVal spedition_telefax As String,ByVal spedition_emisnummer As Long,ByVal spedition_ek As Double,ByVal spedition_vk As Double,ByVal auftragkopfnummer As Long,ByVal auftragposnummer As Long,ByVal versendetjn As Integer,ByVal abgeschlossenjn As Integer,ByVal tstamp As Date)
        Me._Nummer = nummer
        Me._Versand_FB = versand_fb
        Me._Versand_Strasse = versand_strasse
        Me._Versand_PLZ = versand_plz
        Me._Versand_Ort = versand_ort
        Me._Versand_Telefon = versand_telefon
        Me._Versand_ALTATECNummer = versand_emisnummer
        Me._Versand_Bemerkung = versand_bemerkung
        Me._KassierenJN = kassierenjn
        Me._Lieferdatum = lieferdatum
        Me._Ladedatum = ladedatum
        Me._Ladezeit = ladezeit
        Me._Menge = menge
        Me._AnzahlPaletten = anzahlpaletten
        Me._Gewicht = gewicht
        Me._Entfernung = entfernung
        Me._Spedition_FB1 = spedition_fb1
        Me._Spedition_FB2 = spedition_fb2
        Me._Spedition_Strasse = spedition_strasse
        Me._Spedition_PLZ = spedition_plz
        Me._Spedition_Ort = spedition_ort
        Me._Spedition_Email = spedition_email
        Me._Spedition_Telefon = spedition_telefon
        Me._Spedition_Telefax = spedition_telefax
        Me._Spedition_ALTATECNummer = spedition_emisnummer
        Me._Spedition_EK = spedition_ek
        Me._Spedition_VK = spedition_vk
        Me._AuftragKopfNummer = auftragkopfnummer
        Me._AuftragPOSNummer = auftragposnummer
        Me._VersendetJN = versendetjn
        Me._AbgeschlossenJN = abgeschlossenjn
        Me._TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property name,
    ''' even when the value did not change; the string must match the property name for bound views
    ''' to refresh. Changing Nummer also changes which row Update and Delete address.
    ''' </summary>
    Public Property Nummer As Long 
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
                NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Versand_FB As String 
        Get
            Return _Versand_FB
        End Get
        Set(value As String)
            _Versand_FB = value
                NotifyPropertyChanged("Versand_FB")
        End Set
    End Property
    Public Property Versand_Strasse As String 
        Get
            Return _Versand_Strasse
        End Get
        Set(value As String)
            _Versand_Strasse = value
                NotifyPropertyChanged("Versand_Strasse")
        End Set
    End Property
    Public Property Versand_PLZ As String 
        Get
            Return _Versand_PLZ
        End Get
        Set(value As String)
            _Versand_PLZ = value
                NotifyPropertyChanged("Versand_PLZ")
        End Set
    End Property
    Public Property Versand_Ort As String 
        Get
            Return _Versand_Ort
        End Get
        Set(value As String)
            _Versand_Ort = value
                NotifyPropertyChanged("Versand_Ort")
        End Set
    End Property
    Public Property Versand_Telefon As String 
        Get
            Return _Versand_Telefon
        End Get
        Set(value As String)
            _Versand_Telefon = value
                NotifyPropertyChanged("Versand_Telefon")
        End Set
    End Property
    ''' <summary>
    ''' Filled by the constructor's versand_emisnummer argument and, when loading with a field list,
    ''' by either VERSAND_EMISNUMMER or VERSAND_ALTATECNUMMER.
    ''' </summary>
    Public Property Versand_ALTATECNummer As Long 
        Get
            Return _Versand_ALTATECNummer
        End Get
        Set(value As Long)
            _Versand_ALTATECNummer = value
                NotifyPropertyChanged("Versand_ALTATECNummer")
        End Set
    End Property
    Public Property Versand_Bemerkung As String 
        Get
            Return _Versand_Bemerkung
        End Get
        Set(value As String)
            _Versand_Bemerkung = value
                NotifyPropertyChanged("Versand_Bemerkung")
        End Set
    End Property
    ''' <summary>
    ''' Like VersendetJN and AbgeschlossenJN, this Integer is read from the column through an
    ''' implicit VB conversion and written back as a plain number.
    ''' </summary>
    Public Property KassierenJN As Integer 
        Get
            Return _KassierenJN
        End Get
        Set(value As Integer)
            _KassierenJN = value
                NotifyPropertyChanged("KassierenJN")
        End Set
    End Property
    Public Property Lieferdatum As Date 
        Get
            Return _Lieferdatum
        End Get
        Set(value As Date)
            _Lieferdatum = value
                NotifyPropertyChanged("Lieferdatum")
        End Set
    End Property
    Public Property Ladedatum As Date 
        Get
            Return _Ladedatum
        End Get
        Set(value As Date)
            _Ladedatum = value
                NotifyPropertyChanged("Ladedatum")
        End Set
    End Property
    Public Property Ladezeit As String 
        Get
            Return _Ladezeit
        End Get
        Set(value As String)
            _Ladezeit = value
                NotifyPropertyChanged("Ladezeit")
        End Set
    End Property
    Public Property Menge As Double 
        Get
            Return _Menge
        End Get
        Set(value As Double)
            _Menge = value
                NotifyPropertyChanged("Menge")
        End Set
    End Property
    Public Property AnzahlPaletten As Double 
        Get
            Return _AnzahlPaletten
        End Get
        Set(value As Double)
            _AnzahlPaletten = value
                NotifyPropertyChanged("AnzahlPaletten")
        End Set
    End Property
    Public Property Gewicht As Double 
        Get
            Return _Gewicht
        End Get
        Set(value As Double)
            _Gewicht = value
                NotifyPropertyChanged("Gewicht")
        End Set
    End Property
    Public Property Entfernung As Double 
        Get
            Return _Entfernung
        End Get
        Set(value As Double)
            _Entfernung = value
                NotifyPropertyChanged("Entfernung")
        End Set
    End Property
    Public Property Spedition_FB1 As String 
        Get
            Return _Spedition_FB1
        End Get
        Set(value As String)
            _Spedition_FB1 = value
                NotifyPropertyChanged("Spedition_FB1")
        End Set
    End Property
    Public Property Spedition_FB2 As String 
        Get
            Return _Spedition_FB2
        End Get
        Set(value As String)
            _Spedition_FB2 = value
                NotifyPropertyChanged("Spedition_FB2")
        End Set
    End Property
    Public Property Spedition_Strasse As String 
        Get
            Return _Spedition_Strasse
        End Get
        Set(value As String)
            _Spedition_Strasse = value
                NotifyPropertyChanged("Spedition_Strasse")
        End Set
    End Property
    Public Property Spedition_PLZ As String 
        Get
            Return _Spedition_PLZ
        End Get
        Set(value As String)
            _Spedition_PLZ = value
                NotifyPropertyChanged("Spedition_PLZ")
        End Set
    End Property
    Public Property Spedition_Ort As String 
        Get
            Return _Spedition_Ort
        End Get
        Set(value As String)
            _Spedition_Ort = value
                NotifyPropertyChanged("Spedition_Ort")
        End Set
    End Property
    Public Property Spedition_Email As String 
        Get
            Return _Spedition_Email
        End Get
        Set(value As String)
            _Spedition_Email = value
                NotifyPropertyChanged("Spedition_Email")
        End Set
    End Property
    Public Property Spedition_Telefon As String 
        Get
            Return _Spedition_Telefon
        End Get
        Set(value As String)
            _Spedition_Telefon = value
                NotifyPropertyChanged("Spedition_Telefon")
        End Set
    End Property
    Public Property Spedition_Telefax As String 
        Get
            Return _Spedition_Telefax
        End Get
        Set(value As String)
            _Spedition_Telefax = value
                NotifyPropertyChanged("Spedition_Telefax")
        End Set
    End Property
    ''' <summary>
    ''' Filled by the constructor's spedition_emisnummer argument and, when loading with a field
    ''' list, by either SPEDITION_EMISNUMMER or SPEDITION_ALTATECNUMMER.
    ''' </summary>
    Public Property Spedition_ALTATECNummer As Long 
        Get
            Return _Spedition_ALTATECNummer
        End Get
        Set(value As Long)
            _Spedition_ALTATECNummer = value
                NotifyPropertyChanged("Spedition_ALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' Spedition_EK and Spedition_VK, like the other Double properties, are formatted through
    ''' SqlZahl when Update builds its statement.
    ''' </summary>
    Public Property Spedition_EK As Double 
        Get
            Return _Spedition_EK
        End Get
        Set(value As Double)
            _Spedition_EK = value
                NotifyPropertyChanged("Spedition_EK")
        End Set
    End Property
    Public Property Spedition_VK As Double 
        Get
            Return _Spedition_VK
        End Get
        Set(value As Double)
            _Spedition_VK = value
                NotifyPropertyChanged("Spedition_VK")
        End Set
    End Property
    Public Property AuftragKopfNummer As Long 
        Get
            Return _AuftragKopfNummer
        End Get
        Set(value As Long)
            _AuftragKopfNummer = value
                NotifyPropertyChanged("AuftragKopfNummer")
        End Set
    End Property
    Public Property AuftragPOSNummer As Long 
        Get
            Return _AuftragPOSNummer
        End Get
        Set(value As Long)
            _AuftragPOSNummer = value
                NotifyPropertyChanged("AuftragPOSNummer")
        End Set
    End Property
    Public Property VersendetJN As Integer 
        Get
            Return _VersendetJN
        End Get
        Set(value As Integer)
            _VersendetJN = value
                NotifyPropertyChanged("VersendetJN")
        End Set
    End Property
    Public Property AbgeschlossenJN As Integer 
        Get
            Return _AbgeschlossenJN
        End Get
        Set(value As Integer)
            _AbgeschlossenJN = value
                NotifyPropertyChanged("AbgeschlossenJN")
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


#End Region

#Region "Methoden"
''' <summary>
''' Returns one instance per matching row, or an empty collection when nothing matches. sFelder is
''' either "*" or a comma-separated column list, optionally prefixed with speditionsauftraege.
''' WhereBediengung is placed verbatim after WHERE, and an empty string leaves the WHERE clause out.
''' </summary>
Public Function Getspeditionsauftraege(sFelder As String,WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of speditionsauftraege)
Dim tl As New ObservableCollection(Of speditionsauftraege)
Call altatecClient.Init(Nothing)
Dim sSql As String = String.Empty
' Normalises the field list for the Select Case below: uppercase, table prefix removed, split on
' commas. For example, "speditionsauftraege.Nummer, Menge" gives "NUMMER" and " MENGE", and Trim
' later turns the second into "MENGE". For "*" the array is built but the reading branch does not
' use it.
Dim sF() As String = Split(sFelder.ToUpper.Replace("SPEDITIONSAUFTRAEGE.", ""), ",")
If sFelder = "*" Then
If WhereBediengung = String.Empty Then
sSql = "SELECT * FROM speditionsauftraege;"
Else
sSql = String.Format("SELECT * FROM speditionsauftraege WHERE {0}; ", WhereBediengung)
End If
Else
If WhereBediengung = String.Empty Then
sSql = String.Format("SELECT {0} FROM speditionsauftraege;", sFelder)
Else
sSql = String.Format("SELECT {0} FROM speditionsauftraege WHERE {1}; ", sFelder, WhereBediengung)
End If
End If
' This assignment fixes the statement that is executed. "*" with an empty condition gives SELECT *
' FROM speditionsauftraege;. "Nummer, Menge" with "VersendetJN = 0" gives SELECT Nummer, Menge
' FROM speditionsauftraege WHERE VersendetJN = 0; .
If WhereBediengung = String.Empty Then
sSql = String.Format("SELECT {0} FROM speditionsauftraege;", sFelder)
Else
sSql = String.Format("SELECT {0} FROM speditionsauftraege WHERE {1}; ", sFelder, WhereBediengung)
End If
' The Using block disposes the container from GetContainer once reading ends, including when an
' exception leaves the loop early.
Using R = altatec.Database.MySql.GetContainer(sSql, Datenbank)
If R.Reader.HasRows Then
' Each Read advances one row, and a fresh instance is created per row, so no values carry over
' from one row to the next.
While R.Reader.Read
' Built with the parameterless constructor, so Nummer starts at -1 and every property that is not
' read keeps its default value.
Dim temp As New speditionsauftraege
' With "*", columns are tested for NULL by position 0 to 31 but read by name. This branch
' therefore relies on the table's columns standing in exactly the order listed here. A NULL leaves
' the property at its default: -1 for Nummer, 0 for numbers, Nothing for strings.
If sFelder = "*" Then
' Item returns Object, and VB's implicit conversion turns it into the property's type, here Long.
' The other non-string columns work the same way, while string columns go through ToString first.
If Not R.Reader.IsDBNull(0) Then temp.Nummer = R.Reader.Item("Nummer") 
If Not R.Reader.IsDBNull(1) Then temp.Versand_FB = R.Reader.Item("Versand_FB").ToString 
If Not R.Reader.IsDBNull(2) Then temp.Versand_Strasse = R.Reader.Item("Versand_Strasse").ToString 
If Not R.Reader.IsDBNull(3) Then temp.Versand_PLZ = R.Reader.Item("Versand_PLZ").ToString 
If Not R.Reader.IsDBNull(4) Then temp.Versand_Ort = R.Reader.Item("Versand_Ort").ToString 
If Not R.Reader.IsDBNull(5) Then temp.Versand_Telefon = R.Reader.Item("Versand_Telefon").ToString 
If Not R.Reader.IsDBNull(6) Then temp.Versand_ALTATECNummer = R.Reader.Item("Versand_ALTATECNummer") 
If Not R.Reader.IsDBNull(7) Then temp.Versand_Bemerkung = R.Reader.Item("Versand_Bemerkung").ToString 
If Not R.Reader.IsDBNull(8) Then temp.KassierenJN = R.Reader.Item("KassierenJN") 
If Not R.Reader.IsDBNull(9) Then temp.Lieferdatum = R.Reader.GetDateTime("Lieferdatum") 
If Not R.Reader.IsDBNull(10) Then temp.Ladedatum = R.Reader.GetDateTime("Ladedatum") 
If Not R.Reader.IsDBNull(11) Then temp.Ladezeit = R.Reader.Item("Ladezeit").ToString 
If Not R.Reader.IsDBNull(12) Then temp.Menge = R.Reader.Item("Menge") 
If Not R.Reader.IsDBNull(13) Then temp.AnzahlPaletten = R.Reader.Item("AnzahlPaletten") 
If Not R.Reader.IsDBNull(14) Then temp.Gewicht = R.Reader.Item("Gewicht") 
If Not R.Reader.IsDBNull(15) Then temp.Entfernung = R.Reader.Item("Entfernung") 
If Not R.Reader.IsDBNull(16) Then temp.Spedition_FB1 = R.Reader.Item("Spedition_FB1").ToString 
If Not R.Reader.IsDBNull(17) Then temp.Spedition_FB2 = R.Reader.Item("Spedition_FB2").ToString 
If Not R.Reader.IsDBNull(18) Then temp.Spedition_Strasse = R.Reader.Item("Spedition_Strasse").ToString 
If Not R.Reader.IsDBNull(19) Then temp.Spedition_PLZ = R.Reader.Item("Spedition_PLZ").ToString 
If Not R.Reader.IsDBNull(20) Then temp.Spedition_Ort = R.Reader.Item("Spedition_Ort").ToString 
If Not R.Reader.IsDBNull(21) Then temp.Spedition_Email = R.Reader.Item("Spedition_Email").ToString 
If Not R.Reader.IsDBNull(22) Then temp.Spedition_Telefon = R.Reader.Item("Spedition_Telefon").ToString 
If Not R.Reader.IsDBNull(23) Then temp.Spedition_Telefax = R.Reader.Item("Spedition_Telefax").ToString 
If Not R.Reader.IsDBNull(24) Then temp.Spedition_ALTATECNummer = R.Reader.Item("Spedition_ALTATECNummer") 
If Not R.Reader.IsDBNull(25) Then temp.Spedition_EK = R.Reader.Item("Spedition_EK") 
If Not R.Reader.IsDBNull(26) Then temp.Spedition_VK = R.Reader.Item("Spedition_VK") 
If Not R.Reader.IsDBNull(27) Then temp.AuftragKopfNummer = R.Reader.Item("AuftragKopfNummer") 
If Not R.Reader.IsDBNull(28) Then temp.AuftragPOSNummer = R.Reader.Item("AuftragPOSNummer") 
If Not R.Reader.IsDBNull(29) Then temp.VersendetJN = R.Reader.Item("VersendetJN") 
If Not R.Reader.IsDBNull(30) Then temp.AbgeschlossenJN = R.Reader.Item("AbgeschlossenJN") 
If Not R.Reader.IsDBNull(31) Then temp.TStamp = R.Reader.GetDateTime("TStamp") 
Else
' Only the listed names are read, and each is looked up with GetOrdinal, so their order in sFelder
' does not matter. A name that matches no Case is skipped without error, and properties not listed
' keep their defaults.
For Each element As String In sF
Select Case element.Trim
Case "NUMMER"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Nummer")) Then temp.Nummer = R.Reader.Item("Nummer") 
Case "VERSAND_FB"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_FB")) Then temp.Versand_FB = R.Reader.Item("Versand_FB").ToString 
Case "VERSAND_STRASSE"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_Strasse")) Then temp.Versand_Strasse = R.Reader.Item("Versand_Strasse").ToString 
Case "VERSAND_PLZ"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_PLZ")) Then temp.Versand_PLZ = R.Reader.Item("Versand_PLZ").ToString 
Case "VERSAND_ORT"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_Ort")) Then temp.Versand_Ort = R.Reader.Item("Versand_Ort").ToString 
Case "VERSAND_TELEFON"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_Telefon")) Then temp.Versand_Telefon = R.Reader.Item("Versand_Telefon").ToString 
' Two spellings are accepted here, and both read the column named Versand_ALTATECNummer from the
' result.
Case "VERSAND_EMISNUMMER", "VERSAND_ALTATECNUMMER"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_ALTATECNummer")) Then temp.Versand_ALTATECNummer = R.Reader.Item("Versand_ALTATECNummer") 
Case "VERSAND_BEMERKUNG"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Versand_Bemerkung")) Then temp.Versand_Bemerkung = R.Reader.Item("Versand_Bemerkung").ToString 
Case "KASSIERENJN"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("KassierenJN")) Then temp.KassierenJN = R.Reader.Item("KassierenJN") 
Case "LIEFERDATUM"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Lieferdatum")) Then temp.Lieferdatum = R.Reader.GetDateTime("Lieferdatum") 
Case "LADEDATUM"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Ladedatum")) Then temp.Ladedatum = R.Reader.GetDateTime("Ladedatum") 
Case "LADEZEIT"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Ladezeit")) Then temp.Ladezeit = R.Reader.Item("Ladezeit").ToString 
Case "MENGE"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Menge")) Then temp.Menge = R.Reader.Item("Menge") 
Case "ANZAHLPALETTEN"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("AnzahlPaletten")) Then temp.AnzahlPaletten = R.Reader.Item("AnzahlPaletten") 
Case "GEWICHT"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Gewicht")) Then temp.Gewicht = R.Reader.Item("Gewicht") 
Case "ENTFERNUNG"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Entfernung")) Then temp.Entfernung = R.Reader.Item("Entfernung") 
Case "SPEDITION_FB1"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_FB1")) Then temp.Spedition_FB1 = R.Reader.Item("Spedition_FB1").ToString 
Case "SPEDITION_FB2"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_FB2")) Then temp.Spedition_FB2 = R.Reader.Item("Spedition_FB2").ToString 
Case "SPEDITION_STRASSE"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_Strasse")) Then temp.Spedition_Strasse = R.Reader.Item("Spedition_Strasse").ToString 
Case "SPEDITION_PLZ"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_PLZ")) Then temp.Spedition_PLZ = R.Reader.Item("Spedition_PLZ").ToString 
Case "SPEDITION_ORT"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_Ort")) Then temp.Spedition_Ort = R.Reader.Item("Spedition_Ort").ToString 
Case "SPEDITION_EMAIL"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_Email")) Then temp.Spedition_Email = R.Reader.Item("Spedition_Email").ToString 
Case "SPEDITION_TELEFON"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_Telefon")) Then temp.Spedition_Telefon = R.Reader.Item("Spedition_Telefon").ToString 
Case "SPEDITION_TELEFAX"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_Telefax")) Then temp.Spedition_Telefax = R.Reader.Item("Spedition_Telefax").ToString 
' As with the Versand pair, both spellings read the column named Spedition_ALTATECNummer.
Case "SPEDITION_EMISNUMMER", "SPEDITION_ALTATECNUMMER"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_ALTATECNummer")) Then temp.Spedition_ALTATECNummer = R.Reader.Item("Spedition_ALTATECNummer") 
Case "SPEDITION_EK"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_EK")) Then temp.Spedition_EK = R.Reader.Item("Spedition_EK") 
Case "SPEDITION_VK"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("Spedition_VK")) Then temp.Spedition_VK = R.Reader.Item("Spedition_VK") 
Case "AUFTRAGKOPFNUMMER"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("AuftragKopfNummer")) Then temp.AuftragKopfNummer = R.Reader.Item("AuftragKopfNummer") 
Case "AUFTRAGPOSNUMMER"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("AuftragPOSNummer")) Then temp.AuftragPOSNummer = R.Reader.Item("AuftragPOSNummer") 
Case "VERSENDETJN"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("VersendetJN")) Then temp.VersendetJN = R.Reader.Item("VersendetJN") 
Case "ABGESCHLOSSENJN"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("AbgeschlossenJN")) Then temp.AbgeschlossenJN = R.Reader.Item("AbgeschlossenJN") 
Case "TSTAMP"
If Not R.Reader.IsDBNull(R.Reader.GetOrdinal("TStamp")) Then temp.TStamp = R.Reader.GetDateTime("TStamp") 
End Select
Next
End If
' Each instance keeps the Database it was read from, and Update and Delete later hand it to the
' MySql helpers.
temp.Database = Datenbank 
tl.Add(temp)
End While
End If
End Using
' Empty, not Nothing, when the reader reports no rows.
Return tl
End Function
    ''' <summary>
    ''' Writes this instance back. If no row with this Nummer exists and AnlegenWennNeu is True, it
    ''' inserts one. In every other case, including a missing row with AnlegenWennNeu False, it
    ''' issues an UPDATE keyed on Nummer. The result is whatever ExecuteNonQuery returns.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean) As Boolean
' The existence check runs before any new number is drawn, so a new instance is looked up with
' Nummer -1.
Dim exists As Boolean = altatec.Database.MySql.existsRecord("speditionsauftraege","Nummer",Nummer,Database)
        Dim sSql As String = String.Empty 
If Not exists And AnlegenWennNeu = True Then
' Only -1 is replaced, so a number the caller set is inserted as it is. When Database is Nothing,
' the counter value comes from a newly created Database instance.
If Nummer = -1 Then Nummer = If(Database, New altatec.Database.Database()).ZählerID("speditionsauftraege")
 
' Strings pass through SqlText inside single quotes, Doubles through SqlZahl, dates through
' SqlDatum inside quotes, and Long and Integer values are concatenated directly. For example, a
' Versand_Ort of Nothing is written as '', because SqlText returns an empty string for it.
sSql = "INSERT INTO speditionsauftraege(Nummer, Versand_FB, Versand_Strasse, Versand_PLZ, Versand_Ort, Versand_Telefon, Versand_ALTATECNummer, Versand_Bemerkung, KassierenJN, Lieferdatum, Ladedatum, Ladezeit, Menge, AnzahlPaletten, Gewicht, Entfernung, Spedition_FB1, Spedition_FB2, Spedition_Strasse, Spedition_PLZ, Spedition_Ort, Spedition_Email, Spedition_Telefon, Spedition_Telefax, Spedition_ALTATECNummer, Spedition_EK, Spedition_VK, AuftragKopfNummer, AuftragPOSNummer, VersendetJN, AbgeschlossenJN) VALUES (" & Nummer & ", '" & SqlText(Versand_FB) & "', '" & SqlText(Versand_Strasse) & "', '" & SqlText(Versand_PLZ) & "', '" & SqlText(Versand_Ort) & "', '" & SqlText(Versand_Telefon) & "', " & Versand_ALTATECNummer & ", '" & SqlText(Versand_Bemerkung) & "', " & KassierenJN & ", '" & SqlDatum(Lieferdatum) & "', '" & SqlDatum(Ladedatum) & "', '" & SqlText(Ladezeit) & "', " & SqlZahl(Menge) & ", " & SqlZahl(AnzahlPaletten) & ", " & SqlZahl(Gewicht) & ", " & SqlZahl(Entfernung) & ", '" & SqlText(Spedition_FB1) & "', '" & SqlText(Spedition_FB2) & "', '" & SqlText(Spedition_Strasse) & "', '" & SqlText(Spedition_PLZ) & "', '" & SqlText(Spedition_Ort) & "', '" & SqlText(Spedition_Email) & "', '" & SqlText(Spedition_Telefon) & "', '" & SqlText(Spedition_Telefax) & "', " & Spedition_ALTATECNummer & ", " & SqlZahl(Spedition_EK) & ", " & SqlZahl(Spedition_VK) & ", " & AuftragKopfNummer & ", " & AuftragPOSNummer & ", " & VersendetJN & ", " & AbgeschlossenJN & ");"
Else
' Sets every listed column, Nummer included, to its current value. The WHERE clause uses that same
' Nummer, so changing the property after loading makes Update target a different row rather than
' renumber the old one.
sSql = "UPDATE speditionsauftraege SET Nummer = " & Nummer & ", Versand_FB = '" & SqlText(Versand_FB) & "', Versand_Strasse = '" & SqlText(Versand_Strasse) & "', Versand_PLZ = '" & SqlText(Versand_PLZ) & "', Versand_Ort = '" & SqlText(Versand_Ort) & "', Versand_Telefon = '" & SqlText(Versand_Telefon) & "', Versand_ALTATECNummer = " & Versand_ALTATECNummer & ", Versand_Bemerkung = '" & SqlText(Versand_Bemerkung) & "', KassierenJN = " & KassierenJN & ", Lieferdatum = '" & SqlDatum(Lieferdatum) & "', Ladedatum = '" & SqlDatum(Ladedatum) & "', Ladezeit = '" & SqlText(Ladezeit) & "', Menge = " & SqlZahl(Menge) & ", AnzahlPaletten = " & SqlZahl(AnzahlPaletten) & ", Gewicht = " & SqlZahl(Gewicht) & ", Entfernung = " & SqlZahl(Entfernung) & ", Spedition_FB1 = '" & SqlText(Spedition_FB1) & "', Spedition_FB2 = '" & SqlText(Spedition_FB2) & "', Spedition_Strasse = '" & SqlText(Spedition_Strasse) & "', Spedition_PLZ = '" & SqlText(Spedition_PLZ) & "', Spedition_Ort = '" & SqlText(Spedition_Ort) & "', Spedition_Email = '" & SqlText(Spedition_Email) & "', Spedition_Telefon = '" & SqlText(Spedition_Telefon) & "', Spedition_Telefax = '" & SqlText(Spedition_Telefax) & "', Spedition_ALTATECNummer = " & Spedition_ALTATECNummer & ", Spedition_EK = " & SqlZahl(Spedition_EK) & ", Spedition_VK = " & SqlZahl(Spedition_VK) & ", AuftragKopfNummer = " & AuftragKopfNummer & ", AuftragPOSNummer = " & AuftragPOSNummer & ", VersendetJN = " & VersendetJN & ", AbgeschlossenJN = " & AbgeschlossenJN & " WHERE Nummer = " & Nummer & ";"
End If
Return altatec.Database.MySql.ExecuteNonQuery(sSql ,Database)
End Function
    ''' <summary>
    ''' Removes the row whose key equals the current Nummer, using the stored Database. An instance
    ''' that was never saved still holds -1, so the statement targets Nummer = -1.
    ''' </summary>
    Public Function Delete() As Boolean
Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM speditionsauftraege WHERE Nummer = " & Nummer ,Database)
End Function
    ''' <summary>
    ''' Prepares a string for a single-quoted SQL literal. Nothing becomes an empty string, so a
    ''' null property is stored as '' rather than NULL. Any other value goes through
    ''' MySqlHelper.EscapeString, which escapes quote and backslash characters.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
If value Is Nothing Then Return String.Empty
Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
End Function
#End Region
End Class
