' Holds one address row as plain string properties, none of them marked as hidden, unlike
' ASPEintrag2. Compared with ASPEintrag2 it adds FB2, Branche, Kontakt, KundenNr, LieferantenNr
' and Telefax. Each Display attribute names a key on the AdressSuchMaske resource class, and the
' column label is read from that key, so label text lives in resources and not here. No property
' validates or trims its value, and each stays Nothing until it is set.
Imports System.ComponentModel.DataAnnotations

Public Class AdressEintrag
    ''' <summary>
    ''' One backing field per property, none initialised, so any field not assigned while the row is
    ''' filled stays Nothing.
    ''' </summary>
    Private _ALTATECNummer As String
    Private _FB1 As String
    Private _FB2 As String
    Private _Strasse As String
    Private _PLZ As String
    Private _Ort As String
    Private _Land As String
    Private _Branche As String
    Private _Kontakt As String
    Private _KundenNr As String
    Private _LieferantenNr As String
    Private _MatchCode As String
    Private _Telefon As String
    Private _Telefax As String
    Private _AdressGruppe As String
    Private _Vertreter As String
    ''' <summary>
    ''' The label comes from the resource property named by this key. Several keys below differ in
    ''' form from their property names, so look up the key, not the property name, when changing a
    ''' label.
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
    ''' <summary>
    ''' FB2 has no counterpart in ASPEintrag2, which carries only FB1.
    ''' </summary>
    <Display(Name:="sqlFB2", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property FB2() As String
        Get
            Return Me._FB2
        End Get
        Set(ByVal value As String)
            Me._FB2 = value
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
    <Display(Name:="sqlBrachne", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Branche() As String
        Get
            Return Me._Branche
        End Get
        Set(ByVal value As String)
            Me._Branche = value
        End Set
    End Property
    <Display(Name:="sqlKontakt", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Kontakt() As String
        Get
            Return Me._Kontakt
        End Get
        Set(ByVal value As String)
            Me._Kontakt = value
        End Set
    End Property
    ''' <summary>
    ''' KundenNr and LieferantenNr use the longer keys sqlKundennummer and sqlLieferantennummer, so
    ''' the property name and the label key have to be changed separately.
    ''' </summary>
    <Display(Name:="sqlKundennummer", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property KundenNr() As String
        Get
            Return Me._KundenNr
        End Get
        Set(ByVal value As String)
            Me._KundenNr = value
        End Set
    End Property
    <Display(Name:="sqlLieferantennummer", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property LieferantenNr() As String
        Get
            Return Me._LieferantenNr
        End Get
        Set(ByVal value As String)
            Me._LieferantenNr = value
        End Set
    End Property
    <Display(Name:="sqlMatchcode", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property MatchCode() As String
        Get
            Return Me._MatchCode
        End Get
        Set(ByVal value As String)
            Me._MatchCode = value
        End Set
    End Property
    ''' <summary>
    ''' Telefon and Telefax are both shown here, while ASPEintrag2 hides its Telefon from generated
    ''' columns.
    ''' </summary>
    <Display(Name:="sqlTelefon", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Telefon() As String
        Get
            Return Me._Telefon
        End Get
        Set(ByVal value As String)
            Me._Telefon = value
        End Set
    End Property
    <Display(Name:="sqlTelefax", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property Telefax() As String
        Get
            Return Me._Telefax
        End Get
        Set(ByVal value As String)
            Me._Telefax = value
        End Set
    End Property
    ''' <summary>
    ''' AdressGruppe is written with a capital G here and a small g in ASPEintrag2, but both use the
    ''' key sqlAdressgruppe, so the two share one label although their property names differ in
    ''' case.
    ''' </summary>
    <Display(Name:="sqlAdressgruppe", ResourceType:=GetType(My.Resources.AdressSuchMaske))>
    Public Property AdressGruppe() As String
        Get
            Return Me._AdressGruppe
        End Get
        Set(ByVal value As String)
            Me._AdressGruppe = value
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
End Class
