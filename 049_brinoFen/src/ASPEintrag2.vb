' Holds one search-result row as plain string properties with no logic or validation, so every
' value stays Nothing until set. The Display attributes let an auto-generating view build its
' columns. Each shown property takes its label from the AdressSuchMaske resource class by key. The
' two properties in the last region are left out of generation but can still be read by code, for
' example by a converter or a follow-up lookup.
Imports System.ComponentModel.DataAnnotations

Public Class ASPEintrag2
#Region "Eigenschaften"
    ''' <summary>
    ''' Backing fields for the properties below, one field per property with no initial value, so
    ''' any column that is never assigned stays Nothing rather than an empty string.
    ''' </summary>
    Private _ALTATECNummer As String
    Private _FB1 As String
    Private _Nachname As String
    Private _Vorname As String
    Private _PLZ As String
    Private _Ort As String
    Private _Land As String
    Private _MatchCode As String
    Private _Strasse As String
    Private _Adressgruppe As String
    Private _Vertreter As String
    Private _ASPNummer As String
    Private _Telefon As String
#End Region
#Region "Anzeige"
    ''' <summary>
    ''' Name is a resource key, not the label itself: the shown label is read from the property with
    ''' that name on AdressSuchMaske, so renaming this property leaves the label alone, while
    ''' renaming the key needs a matching resource entry.
    ''' </summary>
    <Display(Name:="sqlALTATECNummer", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property ALTATECNummer() As String
        Get
            Return Me._ALTATECNummer
        End Get
        Set(ByVal value As String)
            Me._ALTATECNummer = value
        End Set
    End Property
    <Display(Name:="sqlFB1", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property FB1() As String
        Get
            Return Me._FB1
        End Get
        Set(ByVal value As String)
            Me._FB1 = value
        End Set
    End Property
    <Display(Name:="sqlNachname", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Nachname() As String
        Get
            Return Me._Nachname
        End Get
        Set(ByVal value As String)
            Me._Nachname = value
        End Set
    End Property
    <Display(Name:="sqlVorname", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Vorname() As String
        Get
            Return Me._Vorname
        End Get
        Set(ByVal value As String)
            Me._Vorname = value
        End Set
    End Property
    <Display(Name:="sqlPLZ", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property PLZ() As String
        Get
            Return Me._PLZ
        End Get
        Set(ByVal value As String)
            Me._PLZ = value
        End Set
    End Property
    <Display(Name:="sqlOrt", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Ort() As String
        Get
            Return Me._Ort
        End Get
        Set(ByVal value As String)
            Me._Ort = value
        End Set
    End Property
    <Display(Name:="sqlLand", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Land() As String
        Get
            Return Me._Land
        End Get
        Set(ByVal value As String)
            Me._Land = value
        End Set
    End Property
    ''' <summary>
    ''' The key here is sqlMatchcode with a lowercase c, the same key AdressEintrag uses for its
    ''' MatchCode, so both entry types share one label text.
    ''' </summary>
    <Display(Name:="sqlMatchcode", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property MatchCode() As String
        Get
            Return Me._MatchCode
        End Get
        Set(ByVal value As String)
            Me._MatchCode = value
        End Set
    End Property
    <Display(Name:="sqlStrasse", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Strasse() As String
        Get
            Return Me._Strasse
        End Get
        Set(ByVal value As String)
            Me._Strasse = value
        End Set
    End Property
    <Display(Name:="sqlAdressgruppe", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Adressgruppe() As String
        Get
            Return Me._Adressgruppe
        End Get
        Set(ByVal value As String)
            Me._Adressgruppe = value
        End Set
    End Property
    <Display(Name:="sqlVertreter", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Vertreter() As String
        Get
            Return Me._Vertreter
        End Get
        Set(ByVal value As String)
            Me._Vertreter = value
        End Set
    End Property
#End Region
#Region "Verstecken"
    ''' <summary>
    ''' AutoGenerateField False keeps this value out of the generated columns, but it is still set
    ''' and read exactly like the displayed properties.
    ''' </summary>
    <Display(AutoGenerateField:=False)>
    Public Property ASPNummer() As String
        Get
            Return Me._ASPNummer
        End Get
        Set(ByVal value As String)
            Me._ASPNummer = value
        End Set
    End Property
    ''' <summary>
    ''' Telefon is hidden here, while AdressEintrag shows its Telefon column, so the same property
    ''' name appears in one generated grid and not in the other.
    ''' </summary>
    <Display(AutoGenerateField:=False)>
    Public Property Telefon() As String
        Get
            Return Me._Telefon
        End Get
        Set(ByVal value As String)
            Me._Telefon = value
        End Set
    End Property
#End Region
End Class
