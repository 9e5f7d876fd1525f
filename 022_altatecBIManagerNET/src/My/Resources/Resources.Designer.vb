Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class AdminAnsicht

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("altatec.BIManager.NET.AdminAnsicht", GetType(AdminAnsicht).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property btnAbbruch() As String
            Get
                Return ResourceManager.GetString("btnAbbruch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnExportieren() As String
            Get
                Return ResourceManager.GetString("btnExportieren", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnImportieren() As String
            Get
                Return ResourceManager.GetString("btnImportieren", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnLoeschen() As String
            Get
                Return ResourceManager.GetString("btnLoeschen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnNeu() As String
            Get
                Return ResourceManager.GetString("btnNeu", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSpeichern() As String
            Get
                Return ResourceManager.GetString("btnSpeichern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSQLAnzeigen() As String
            Get
                Return ResourceManager.GetString("btnSQLAnzeigen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnTest() As String
            Get
                Return ResourceManager.GetString("btnTest", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnUsersTooltip() As String
            Get
                Return ResourceManager.GetString("btnUsersTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnWeiter() As String
            Get
                Return ResourceManager.GetString("btnWeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property busyExcel() As String
            Get
                Return ResourceManager.GetString("busyExcel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property checkInaktiv() As String
            Get
                Return ResourceManager.GetString("checkInaktiv", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelAdminBereich() As String
            Get
                Return ResourceManager.GetString("LabelAdminBereich", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBeschreibung() As String
            Get
                Return ResourceManager.GetString("LabelBeschreibung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBezeichnung() As String
            Get
                Return ResourceManager.GetString("LabelBezeichnung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFormatierung() As String
            Get
                Return ResourceManager.GetString("LabelFormatierung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelMitarbeiter() As String
            Get
                Return ResourceManager.GetString("LabelMitarbeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelModul() As String
            Get
                Return ResourceManager.GetString("LabelModul", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSkalierung() As String
            Get
                Return ResourceManager.GetString("LabelSkalierung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSQL() As String
            Get
                Return ResourceManager.GetString("LabelSQL", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelTabelle() As String
            Get
                Return ResourceManager.GetString("LabelTabelle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgBezeichnungEIngeben() As String
            Get
                Return ResourceManager.GetString("MsgBezeichnungEIngeben", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgClipboard() As String
            Get
                Return ResourceManager.GetString("MsgClipboard", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgExportiert() As String
            Get
                Return ResourceManager.GetString("MsgExportiert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgFehler() As String
            Get
                Return ResourceManager.GetString("MsgFehler", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgFrageSpeichern() As String
            Get
                Return ResourceManager.GetString("MsgFrageSpeichern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgImportiert() As String
            Get
                Return ResourceManager.GetString("MsgImportiert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgSelektionNICHTGespeichert() As String
            Get
                Return ResourceManager.GetString("MsgSelektionNICHTGespeichert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgSettingNotSaved() As String
            Get
                Return ResourceManager.GetString("MsgSettingNotSaved", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgSpeichernFehler() As String
            Get
                Return ResourceManager.GetString("MsgSpeichernFehler", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungAusrichtung() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungAusrichtung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungBackground() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungBackground", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungBreite() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungBreite", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungFontsize() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungFontsize", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungForeground() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungForeground", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungFormatierung() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungFormatierung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungSum() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungType() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungType", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tabelleFormatierungUeberschrift() As String
            Get
                Return ResourceManager.GetString("tabelleFormatierungUeberschrift", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class MainWindow

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("altatec.BIManager.NET.MainWindow", GetType(MainWindow).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property AdminTab() As String
            Get
                Return ResourceManager.GetString("AdminTab", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnAbbruch() As String
            Get
                Return ResourceManager.GetString("btnAbbruch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnAbbruchTooltip() As String
            Get
                Return ResourceManager.GetString("btnAbbruchTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnAdmin() As String
            Get
                Return ResourceManager.GetString("btnAdmin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnAdminTooltip() As String
            Get
                Return ResourceManager.GetString("btnAdminTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnBack() As String
            Get
                Return ResourceManager.GetString("btnBack", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnClose() As String
            Get
                Return ResourceManager.GetString("btnClose", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnDrucken() As String
            Get
                Return ResourceManager.GetString("btnDrucken", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnDruckenTooltip() As String
            Get
                Return ResourceManager.GetString("btnDruckenTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnExcel() As String
            Get
                Return ResourceManager.GetString("btnExcel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnExcelTooltip() As String
            Get
                Return ResourceManager.GetString("btnExcelTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnExportieren() As String
            Get
                Return ResourceManager.GetString("btnExportieren", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnExportierenTooltip() As String
            Get
                Return ResourceManager.GetString("btnExportierenTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnHilfe() As String
            Get
                Return ResourceManager.GetString("btnHilfe", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnHilfeTooltip() As String
            Get
                Return ResourceManager.GetString("btnHilfeTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnImportieren() As String
            Get
                Return ResourceManager.GetString("btnImportieren", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnImportierenTooltip() As String
            Get
                Return ResourceManager.GetString("btnImportierenTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnKopie() As String
            Get
                Return ResourceManager.GetString("btnKopie", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnKopieTooltip() As String
            Get
                Return ResourceManager.GetString("btnKopieTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnLoeschen() As String
            Get
                Return ResourceManager.GetString("btnLoeschen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnLoeschenTooltip() As String
            Get
                Return ResourceManager.GetString("btnLoeschenTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnNeu() As String
            Get
                Return ResourceManager.GetString("btnNeu", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnNeuTooltip() As String
            Get
                Return ResourceManager.GetString("btnNeuTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnPDF() As String
            Get
                Return ResourceManager.GetString("btnPDF", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnPDFTooltip() As String
            Get
                Return ResourceManager.GetString("btnPDFTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSaveConnection_Click() As String
            Get
                Return ResourceManager.GetString("btnSaveConnection_Click", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSpeichern() As String
            Get
                Return ResourceManager.GetString("btnSpeichern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSpeichernTooltip() As String
            Get
                Return ResourceManager.GetString("btnSpeichernTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSQLAnzeigen() As String
            Get
                Return ResourceManager.GetString("btnSQLAnzeigen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSQLAnzeigenTooltip() As String
            Get
                Return ResourceManager.GetString("btnSQLAnzeigenTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSQLScript() As String
            Get
                Return ResourceManager.GetString("btnSQLScript", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnSQLScriptTooltip() As String
            Get
                Return ResourceManager.GetString("btnSQLScriptTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnTest() As String
            Get
                Return ResourceManager.GetString("btnTest", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnTestConnection() As String
            Get
                Return ResourceManager.GetString("btnTestConnection", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnTestTooltip() As String
            Get
                Return ResourceManager.GetString("btnTestTooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnTestUserLogin() As String
            Get
                Return ResourceManager.GetString("btnTestUserLogin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnVersion() As String
            Get
                Return ResourceManager.GetString("btnVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property cbxUsernameUser() As String
            Get
                Return ResourceManager.GetString("cbxUsernameUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HomeTab() As String
            Get
                Return ResourceManager.GetString("HomeTab", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelBIM() As String
            Get
                Return ResourceManager.GetString("LabelBIM", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelStil() As String
            Get
                Return ResourceManager.GetString("LabelStil", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgCheckLoginDaten() As String
            Get
                Return ResourceManager.GetString("MsgCheckLoginDaten", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgDatenKorrekt() As String
            Get
                Return ResourceManager.GetString("MsgDatenKorrekt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgDatenNICHTKorrekt() As String
            Get
                Return ResourceManager.GetString("MsgDatenNICHTKorrekt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgEinstellungenGespeichert() As String
            Get
                Return ResourceManager.GetString("MsgEinstellungenGespeichert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgKeineEintraege() As String
            Get
                Return ResourceManager.GetString("MsgKeineEintraege", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgKeineRechte() As String
            Get
                Return ResourceManager.GetString("MsgKeineRechte", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgKeineVerbindung() As String
            Get
                Return ResourceManager.GetString("MsgKeineVerbindung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgNeustart() As String
            Get
                Return ResourceManager.GetString("MsgNeustart", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgPasswortFalsch() As String
            Get
                Return ResourceManager.GetString("MsgPasswortFalsch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTitelAchtung() As String
            Get
                Return ResourceManager.GetString("MsgTitelAchtung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTitelInformation() As String
            Get
                Return ResourceManager.GetString("MsgTitelInformation", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgVerbindungNichtOK() As String
            Get
                Return ResourceManager.GetString("MsgVerbindungNichtOK", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgVerbindungOK() As String
            Get
                Return ResourceManager.GetString("MsgVerbindungOK", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property pwbPasswordDatabase() As String
            Get
                Return ResourceManager.GetString("pwbPasswordDatabase", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property rbgBearbeiten() As String
            Get
                Return ResourceManager.GetString("rbgBearbeiten", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property rbgVerteilung() As String
            Get
                Return ResourceManager.GetString("rbgVerteilung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property rbiClose() As String
            Get
                Return ResourceManager.GetString("rbiClose", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property rbiConnection() As String
            Get
                Return ResourceManager.GetString("rbiConnection", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property rbigAltatec() As String
            Get
                Return ResourceManager.GetString("rbigAltatec", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property rrbBackstage() As String
            Get
                Return ResourceManager.GetString("rrbBackstage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tbxDatabase() As String
            Get
                Return ResourceManager.GetString("tbxDatabase", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tbxPort() As String
            Get
                Return ResourceManager.GetString("tbxPort", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tbxServer() As String
            Get
                Return ResourceManager.GetString("tbxServer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tbxUser() As String
            Get
                Return ResourceManager.GetString("tbxUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property tbxVPN() As String
            Get
                Return ResourceManager.GetString("tbxVPN", resourceCulture)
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
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class SQLBefehlFenster

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("altatec.BIManager.NET.SQLBefehlFenster", GetType(SQLBefehlFenster).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property btnAbbruch() As String
            Get
                Return ResourceManager.GetString("btnAbbruch", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnWeiter() As String
            Get
                Return ResourceManager.GetString("btnWeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelFelder() As String
            Get
                Return ResourceManager.GetString("LabelFelder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelOperationen() As String
            Get
                Return ResourceManager.GetString("LabelOperationen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelScript() As String
            Get
                Return ResourceManager.GetString("LabelScript", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSortieren() As String
            Get
                Return ResourceManager.GetString("LabelSortieren", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelTabelle() As String
            Get
                Return ResourceManager.GetString("LabelTabelle", resourceCulture)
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
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class WhereTag

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("altatec.BIManager.NET.WhereTag", GetType(WhereTag).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property btnAbbrechen() As String
            Get
                Return ResourceManager.GetString("btnAbbrechen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnClear() As String
            Get
                Return ResourceManager.GetString("btnClear", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property btnWeiter() As String
            Get
                Return ResourceManager.GetString("btnWeiter", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelTitel() As String
            Get
                Return ResourceManager.GetString("LabelTitel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property window() As String
            Get
                Return ResourceManager.GetString("window", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property windowDialog() As String
            Get
                Return ResourceManager.GetString("windowDialog", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitGesamt() As String
            Get
                Return ResourceManager.GetString("zeitGesamt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitGestern() As String
            Get
                Return ResourceManager.GetString("zeitGestern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitHeute() As String
            Get
                Return ResourceManager.GetString("zeitHeute", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitIndividuellerZeitraum() As String
            Get
                Return ResourceManager.GetString("zeitIndividuellerZeitraum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitJahr() As String
            Get
                Return ResourceManager.GetString("zeitJahr", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitJahr1() As String
            Get
                Return ResourceManager.GetString("zeitJahr1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitJahr1Quartal1() As String
            Get
                Return ResourceManager.GetString("zeitJahr1Quartal1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitJahr1Quartal2() As String
            Get
                Return ResourceManager.GetString("zeitJahr1Quartal2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitJahr1Quartal3() As String
            Get
                Return ResourceManager.GetString("zeitJahr1Quartal3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitJahr1Quartal4() As String
            Get
                Return ResourceManager.GetString("zeitJahr1Quartal4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitMonat0() As String
            Get
                Return ResourceManager.GetString("zeitMonat0", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitMonat1() As String
            Get
                Return ResourceManager.GetString("zeitMonat1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitMonat2() As String
            Get
                Return ResourceManager.GetString("zeitMonat2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitMonat3() As String
            Get
                Return ResourceManager.GetString("zeitMonat3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitQuartal1() As String
            Get
                Return ResourceManager.GetString("zeitQuartal1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitQuartal2() As String
            Get
                Return ResourceManager.GetString("zeitQuartal2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitQuartal3() As String
            Get
                Return ResourceManager.GetString("zeitQuartal3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitQuartal4() As String
            Get
                Return ResourceManager.GetString("zeitQuartal4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitWoche0() As String
            Get
                Return ResourceManager.GetString("zeitWoche0", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitWoche1() As String
            Get
                Return ResourceManager.GetString("zeitWoche1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitWoche2() As String
            Get
                Return ResourceManager.GetString("zeitWoche2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitWoche3() As String
            Get
                Return ResourceManager.GetString("zeitWoche3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property zeitWoche4() As String
            Get
                Return ResourceManager.GetString("zeitWoche4", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
