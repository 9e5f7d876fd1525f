Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class AddASP

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("brinoFen.AddASP", GetType(AddASP).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property BtnAbbruch() As String
            Get
                Return ResourceManager.GetString("BtnAbbruch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BtnWeiter() As String
            Get
                Return ResourceManager.GetString("BtnWeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAbteilung() As String
            Get
                Return ResourceManager.GetString("LabelAbteilung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAnrede() As String
            Get
                Return ResourceManager.GetString("LabelAnrede", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelEmail() As String
            Get
                Return ResourceManager.GetString("LabelEmail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAltatecNr() As String
            Get
                Return ResourceManager.GetString("LabelAltatecNr", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFirma() As String
            Get
                Return ResourceManager.GetString("LabelFirma", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFunktion() As String
            Get
                Return ResourceManager.GetString("LabelFunktion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelGeburtstag() As String
            Get
                Return ResourceManager.GetString("LabelGeburtstag", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelMobil() As String
            Get
                Return ResourceManager.GetString("LabelMobil", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelNachname() As String
            Get
                Return ResourceManager.GetString("LabelNachname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelTelefon() As String
            Get
                Return ResourceManager.GetString("LabelTelefon", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelTitel() As String
            Get
                Return ResourceManager.GetString("LabelTitel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelVorname() As String
            Get
                Return ResourceManager.GetString("LabelVorname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgEingabeAnrede() As String
            Get
                Return ResourceManager.GetString("MsgEingabeAnrede", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgEingabeNachname() As String
            Get
                Return ResourceManager.GetString("MsgEingabeNachname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgEmainInkorrekt() As String
            Get
                Return ResourceManager.GetString("MsgEmainInkorrekt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Txt_Telefax() As String
            Get
                Return ResourceManager.GetString("Txt_Telefax", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property window() As String
            Get
                Return ResourceManager.GetString("window", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class AdressSuchMaske

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("brinoFen.AdressSuchMaske", GetType(AdressSuchMaske).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property btnAbbruch() As String
            Get
                Return ResourceManager.GetString("btnAbbruch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnAdresseAnlegen() As String
            Get
                Return ResourceManager.GetString("btnAdresseAnlegen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSuche() As String
            Get
                Return ResourceManager.GetString("btnSuche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnWeiter() As String
            Get
                Return ResourceManager.GetString("btnWeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkTabellefuellen() As String
            Get
                Return ResourceManager.GetString("chkTabellefuellen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DateiItem() As String
            Get
                Return ResourceManager.GetString("DateiItem", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property GroupBoxAdressSuche() As String
            Get
                Return ResourceManager.GetString("GroupBoxAdressSuche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property GroupBoxAnsprechpartnerSuche() As String
            Get
                Return ResourceManager.GetString("GroupBoxAnsprechpartnerSuche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property GroupBoxDiffuseSuche() As String
            Get
                Return ResourceManager.GetString("GroupBoxDiffuseSuche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property GroupBoxDirektsuche() As String
            Get
                Return ResourceManager.GetString("GroupBoxDirektsuche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property GroupBoxSuchoptionen() As String
            Get
                Return ResourceManager.GetString("GroupBoxSuchoptionen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmAbbruch() As String
            Get
                Return ResourceManager.GetString("itmAbbruch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmAnsprechpartner() As String
            Get
                Return ResourceManager.GetString("itmAnsprechpartner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmBeginntmit() As String
            Get
                Return ResourceManager.GetString("itmBeginntmit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmBranche() As String
            Get
                Return ResourceManager.GetString("itmBranche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmDatensatz() As String
            Get
                Return ResourceManager.GetString("itmDatensatz", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmEmisnummer() As String
            Get
                Return ResourceManager.GetString("itmEmisnummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmEndetMit() As String
            Get
                Return ResourceManager.GetString("itmEndetMit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmEnthaelt() As String
            Get
                Return ResourceManager.GetString("itmEnthaelt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmersterDatensatz() As String
            Get
                Return ResourceManager.GetString("itmersterDatensatz", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmFensterSpeichern() As String
            Get
                Return ResourceManager.GetString("itmFensterSpeichern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmFirma() As String
            Get
                Return ResourceManager.GetString("itmFirma", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmIstGleich() As String
            Get
                Return ResourceManager.GetString("itmIstGleich", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmKundennummer() As String
            Get
                Return ResourceManager.GetString("itmKundennummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmletzterDatensatz() As String
            Get
                Return ResourceManager.GetString("itmletzterDatensatz", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmLieferantennummer() As String
            Get
                Return ResourceManager.GetString("itmLieferantennummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmMatchcode() As String
            Get
                Return ResourceManager.GetString("itmMatchcode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmnaechsterDatensatz() As String
            Get
                Return ResourceManager.GetString("itmnaechsterDatensatz", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmOrt() As String
            Get
                Return ResourceManager.GetString("itmOrt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmPLZ() As String
            Get
                Return ResourceManager.GetString("itmPLZ", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmSprungfeld() As String
            Get
                Return ResourceManager.GetString("itmSprungfeld", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmStrasse() As String
            Get
                Return ResourceManager.GetString("itmStrasse", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmvorherigerDatensatz() As String
            Get
                Return ResourceManager.GetString("itmvorherigerDatensatz", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAdressgruppe() As String
            Get
                Return ResourceManager.GetString("LabelAdressgruppe", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBemerkung() As String
            Get
                Return ResourceManager.GetString("LabelBemerkung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBranche() As String
            Get
                Return ResourceManager.GetString("LabelBranche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelEmisnummer() As String
            Get
                Return ResourceManager.GetString("LabelEmisnummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFelderLeeren() As String
            Get
                Return ResourceManager.GetString("LabelFelderLeeren", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFirma1() As String
            Get
                Return ResourceManager.GetString("LabelFirma1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelKundennummer() As String
            Get
                Return ResourceManager.GetString("LabelKundennummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelLand() As String
            Get
                Return ResourceManager.GetString("LabelLand", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelLieferantennummer() As String
            Get
                Return ResourceManager.GetString("LabelLieferantennummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelMatchcode() As String
            Get
                Return ResourceManager.GetString("LabelMatchcode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelNachname() As String
            Get
                Return ResourceManager.GetString("LabelNachname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelOrt() As String
            Get
                Return ResourceManager.GetString("LabelOrt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelPLZ() As String
            Get
                Return ResourceManager.GetString("LabelPLZ", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelStrasse() As String
            Get
                Return ResourceManager.GetString("LabelStrasse", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSuchparameter() As String
            Get
                Return ResourceManager.GetString("LabelSuchparameter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelVorname() As String
            Get
                Return ResourceManager.GetString("LabelVorname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property main() As String
            Get
                Return ResourceManager.GetString("main", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgAdresse() As String
            Get
                Return ResourceManager.GetString("MsgAdresse", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgFensterposition() As String
            Get
                Return ResourceManager.GetString("MsgFensterposition", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgIDinvalid() As String
            Get
                Return ResourceManager.GetString("MsgIDinvalid", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgPLZ() As String
            Get
                Return ResourceManager.GetString("MsgPLZ", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlAdressgruppe() As String
            Get
                Return ResourceManager.GetString("sqlAdressgruppe", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlBrachne() As String
            Get
                Return ResourceManager.GetString("sqlBrachne", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlALTATECNummer() As String
            Get
                Return ResourceManager.GetString("sqlALTATECNummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlFB1() As String
            Get
                Return ResourceManager.GetString("sqlFB1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlFB2() As String
            Get
                Return ResourceManager.GetString("sqlFB2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlKontakt() As String
            Get
                Return ResourceManager.GetString("sqlKontakt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlKundennummer() As String
            Get
                Return ResourceManager.GetString("sqlKundennummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlLand() As String
            Get
                Return ResourceManager.GetString("sqlLand", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlLieferantennummer() As String
            Get
                Return ResourceManager.GetString("sqlLieferantennummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlMatchcode() As String
            Get
                Return ResourceManager.GetString("sqlMatchcode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlNachname() As String
            Get
                Return ResourceManager.GetString("sqlNachname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlOrt() As String
            Get
                Return ResourceManager.GetString("sqlOrt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlPLZ() As String
            Get
                Return ResourceManager.GetString("sqlPLZ", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlStrasse() As String
            Get
                Return ResourceManager.GetString("sqlStrasse", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlTelefax() As String
            Get
                Return ResourceManager.GetString("sqlTelefax", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlTelefon() As String
            Get
                Return ResourceManager.GetString("sqlTelefon", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlVertreter() As String
            Get
                Return ResourceManager.GetString("sqlVertreter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlVorname() As String
            Get
                Return ResourceManager.GetString("sqlVorname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextTreffer() As String
            Get
                Return ResourceManager.GetString("TextTreffer", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class AnsprechpartnerAuswahlFenster

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("brinoFen.AnsprechpartnerAuswahlFenster", GetType(AnsprechpartnerAuswahlFenster).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property btnAbbrechen() As String
            Get
                Return ResourceManager.GetString("btnAbbrechen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnAdd() As String
            Get
                Return ResourceManager.GetString("btnAdd", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnWeiter() As String
            Get
                Return ResourceManager.GetString("btnWeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmDatei() As String
            Get
                Return ResourceManager.GetString("itmDatei", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property itmSaveWindow() As String
            Get
                Return ResourceManager.GetString("itmSaveWindow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAnsprechpartner() As String
            Get
                Return ResourceManager.GetString("LabelAnsprechpartner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelKunde() As String
            Get
                Return ResourceManager.GetString("LabelKunde", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSucheNachname() As String
            Get
                Return ResourceManager.GetString("LabelSucheNachname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSucheVorname() As String
            Get
                Return ResourceManager.GetString("LabelSucheVorname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgAuswahlASP() As String
            Get
                Return ResourceManager.GetString("MsgAuswahlASP", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlAbteilung() As String
            Get
                Return ResourceManager.GetString("sqlAbteilung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlAnrede() As String
            Get
                Return ResourceManager.GetString("sqlAnrede", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlASPNr() As String
            Get
                Return ResourceManager.GetString("sqlASPNr", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlEmail() As String
            Get
                Return ResourceManager.GetString("sqlEmail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlFax() As String
            Get
                Return ResourceManager.GetString("sqlFax", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlFunktion() As String
            Get
                Return ResourceManager.GetString("sqlFunktion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlMobilnummer() As String
            Get
                Return ResourceManager.GetString("sqlMobilnummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlNachname() As String
            Get
                Return ResourceManager.GetString("sqlNachname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlOrt() As String
            Get
                Return ResourceManager.GetString("sqlOrt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlTelefon() As String
            Get
                Return ResourceManager.GetString("sqlTelefon", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property sqlVorname() As String
            Get
                Return ResourceManager.GetString("sqlVorname", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property window() As String
            Get
                Return ResourceManager.GetString("window", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class KurzmitteilungViaSMS

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("brinoFen.KurzmitteilungViaSMS", GetType(KurzmitteilungViaSMS).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property AbbrechenRadButton() As String
            Get
                Return ResourceManager.GetString("AbbrechenRadButton", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HilfeRadButton() As String
            Get
                Return ResourceManager.GetString("HilfeRadButton", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAnsprechpartner() As String
            Get
                Return ResourceManager.GetString("LabelAnsprechpartner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAnwender() As String
            Get
                Return ResourceManager.GetString("LabelAnwender", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBetreff() As String
            Get
                Return ResourceManager.GetString("LabelBetreff", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBStufe() As String
            Get
                Return ResourceManager.GetString("LabelBStufe", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelEmisnummer() As String
            Get
                Return ResourceManager.GetString("LabelEmisnummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFirma() As String
            Get
                Return ResourceManager.GetString("LabelFirma", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Labelmobilnummer() As String
            Get
                Return ResourceManager.GetString("Labelmobilnummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSendenAm() As String
            Get
                Return ResourceManager.GetString("LabelSendenAm", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSMSAntwortadresse() As String
            Get
                Return ResourceManager.GetString("LabelSMSAntwortadresse", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelZeit() As String
            Get
                Return ResourceManager.GetString("LabelZeit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SendenRadButton() As String
            Get
                Return ResourceManager.GetString("SendenRadButton", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TerminversandCheckBox() As String
            Get
                Return ResourceManager.GetString("TerminversandCheckBox", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WeiterRadButton() As String
            Get
                Return ResourceManager.GetString("WeiterRadButton", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property window() As String
            Get
                Return ResourceManager.GetString("window", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class ProjektAuswahlFenster

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("brinoFen.ProjektAuswahlFenster", GetType(ProjektAuswahlFenster).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property AbbruchRB() As String
            Get
                Return ResourceManager.GetString("AbbruchRB", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkAbgeschlosseneProjekte() As String
            Get
                Return ResourceManager.GetString("chkAbgeschlosseneProjekte", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkOffeneProjekte() As String
            Get
                Return ResourceManager.GetString("chkOffeneProjekte", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAltatecNr() As String
            Get
                Return ResourceManager.GetString("LabelAltatecNr", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelProjektbeschreibung() As String
            Get
                Return ResourceManager.GetString("LabelProjektbeschreibung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelProjektleiter() As String
            Get
                Return ResourceManager.GetString("LabelProjektleiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelProjektnummer() As String
            Get
                Return ResourceManager.GetString("LabelProjektnummer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WeiterRB() As String
            Get
                Return ResourceManager.GetString("WeiterRB", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property window() As String
            Get
                Return ResourceManager.GetString("window", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
