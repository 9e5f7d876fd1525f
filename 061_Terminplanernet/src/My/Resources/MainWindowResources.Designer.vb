Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class MainWindowResources
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Terminplaner.net.MainWindowResources", GetType(MainWindowResources).Assembly)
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
        
        Public Shared ReadOnly Property AuswahlRibbonGroup() As String
            Get
                Return ResourceManager.GetString("AuswahlRibbonGroup", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BackstageBeenden() As String
            Get
                Return ResourceManager.GetString("BackstageBeenden", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BackstageEinstellungen() As String
            Get
                Return ResourceManager.GetString("BackstageEinstellungen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BackstageItemVerbindungseinstellung() As String
            Get
                Return ResourceManager.GetString("BackstageItemVerbindungseinstellung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BackstageKalendereinstellungen() As String
            Get
                Return ResourceManager.GetString("BackstageKalendereinstellungen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnAdminEinstellung() As String
            Get
                Return ResourceManager.GetString("btnAdminEinstellung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnBackStageSpeichern() As String
            Get
                Return ResourceManager.GetString("btnBackStageSpeichern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnBackStageTesten() As String
            Get
                Return ResourceManager.GetString("btnBackStageTesten", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnBeenden() As String
            Get
                Return ResourceManager.GetString("btnBeenden", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnBeendenTooltip() As String
            Get
                Return ResourceManager.GetString("btnBeendenTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnberechtigungsPopup() As String
            Get
                Return ResourceManager.GetString("btnberechtigungsPopup", resourceCulture)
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
        
        Public Shared ReadOnly Property btnExportieren() As String
            Get
                Return ResourceManager.GetString("btnExportieren", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnFeiertageEintragen() As String
            Get
                Return ResourceManager.GetString("btnFeiertageEintragen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnHome() As String
            Get
                Return ResourceManager.GetString("btnHome", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnHomeTooltip() As String
            Get
                Return ResourceManager.GetString("btnHomeTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnImportieren() As String
            Get
                Return ResourceManager.GetString("btnImportieren", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnLoadPictures() As String
            Get
                Return ResourceManager.GetString("btnLoadPictures", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnMAPopup() As String
            Get
                Return ResourceManager.GetString("btnMAPopup", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnNeuerTermin() As String
            Get
                Return ResourceManager.GetString("btnNeuerTermin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnNeuerTerminToolTip() As String
            Get
                Return ResourceManager.GetString("btnNeuerTerminToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BtnPopupClose() As String
            Get
                Return ResourceManager.GetString("BtnPopupClose", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnResetTickLength() As String
            Get
                Return ResourceManager.GetString("btnResetTickLength", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnSaveWin() As String
            Get
                Return ResourceManager.GetString("btnSaveWin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnSerientermin() As String
            Get
                Return ResourceManager.GetString("btnSerientermin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnSerienterminTooltip() As String
            Get
                Return ResourceManager.GetString("btnSerienterminTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnStil() As String
            Get
                Return ResourceManager.GetString("btnStil", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTabelle() As String
            Get
                Return ResourceManager.GetString("btnTabelle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTabelleTooltip() As String
            Get
                Return ResourceManager.GetString("btnTabelleTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTerminbestaetigungsText() As String
            Get
                Return ResourceManager.GetString("btnTerminbestaetigungsText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnVersion() As String
            Get
                Return ResourceManager.GetString("btnVersion", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnWvButton() As String
            Get
                Return ResourceManager.GetString("btnWvButton", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnWvButtonTooltip() As String
            Get
                Return ResourceManager.GetString("btnWvButtonTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property busyEinstellungen() As String
            Get
                Return ResourceManager.GetString("busyEinstellungen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BusyIndicatorBilderLaden() As String
            Get
                Return ResourceManager.GetString("BusyIndicatorBilderLaden", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboMitarbeiterAuswaehlen() As String
            Get
                Return ResourceManager.GetString("cboMitarbeiterAuswaehlen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboMitarbeiterAuswaehlenTooltip() As String
            Get
                Return ResourceManager.GetString("cboMitarbeiterAuswaehlenTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboViewDefinitionItem0() As String
            Get
                Return ResourceManager.GetString("cboViewDefinitionItem0", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboViewDefinitionItem1() As String
            Get
                Return ResourceManager.GetString("cboViewDefinitionItem1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboViewDefinitionItem2() As String
            Get
                Return ResourceManager.GetString("cboViewDefinitionItem2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboViewDefinitionItem3() As String
            Get
                Return ResourceManager.GetString("cboViewDefinitionItem3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cbxTheme() As String
            Get
                Return ResourceManager.GetString("cbxTheme", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property chkAdresssuch() As String
            Get
                Return ResourceManager.GetString("chkAdresssuch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property chkFerienAnzeigen() As String
            Get
                Return ResourceManager.GetString("chkFerienAnzeigen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property GroupBoxAnsichtszeitraum() As String
            Get
                Return ResourceManager.GetString("GroupBoxAnsichtszeitraum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property GroupBoxArbeitszeit() As String
            Get
                Return ResourceManager.GetString("GroupBoxArbeitszeit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property GroupBoxZeitintervall() As String
            Get
                Return ResourceManager.GetString("GroupBoxZeitintervall", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property GruppenMonat() As String
            Get
                Return ResourceManager.GetString("GruppenMonat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property HauptRibbonTab() As String
            Get
                Return ResourceManager.GetString("HauptRibbonTab", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmKundeOeffnen() As String
            Get
                Return ResourceManager.GetString("itmKundeOeffnen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmNeuerTermin() As String
            Get
                Return ResourceManager.GetString("itmNeuerTermin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmSerieloeschen() As String
            Get
                Return ResourceManager.GetString("itmSerieloeschen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmServiceplanOeffnen() As String
            Get
                Return ResourceManager.GetString("itmServiceplanOeffnen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmTerminBearbeiten() As String
            Get
                Return ResourceManager.GetString("itmTerminBearbeiten", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmTerminKopieren() As String
            Get
                Return ResourceManager.GetString("itmTerminKopieren", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmTerminloeschen() As String
            Get
                Return ResourceManager.GetString("itmTerminloeschen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmTerminVerschieben() As String
            Get
                Return ResourceManager.GetString("itmTerminVerschieben", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property itmTic() As String
            Get
                Return ResourceManager.GetString("itmTic", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelAnwender() As String
            Get
                Return ResourceManager.GetString("LabelAnwender", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelBerechtigungen() As String
            Get
                Return ResourceManager.GetString("LabelBerechtigungen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelBundesland() As String
            Get
                Return ResourceManager.GetString("LabelBundesland", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelHeute() As String
            Get
                Return ResourceManager.GetString("LabelHeute", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelPasswort() As String
            Get
                Return ResourceManager.GetString("LabelPasswort", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgAchtungTitel() As String
            Get
                Return ResourceManager.GetString("MsgAchtungTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgBilderGeladen() As String
            Get
                Return ResourceManager.GetString("MsgBilderGeladen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgBilderLaden() As String
            Get
                Return ResourceManager.GetString("MsgBilderLaden", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgBilderLadenFehler() As String
            Get
                Return ResourceManager.GetString("MsgBilderLadenFehler", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgEinstellungenGespeichert() As String
            Get
                Return ResourceManager.GetString("MsgEinstellungenGespeichert", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgFehlerTitel() As String
            Get
                Return ResourceManager.GetString("MsgFehlerTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgFeiertage() As String
            Get
                Return ResourceManager.GetString("MsgFeiertage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgHinweisTitel() As String
            Get
                Return ResourceManager.GetString("MsgHinweisTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgInformationTitel() As String
            Get
                Return ResourceManager.GetString("MsgInformationTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgKeinInternet() As String
            Get
                Return ResourceManager.GetString("MsgKeinInternet", resourceCulture)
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
        
        Public Shared ReadOnly Property MsgSerieLoeschen() As String
            Get
                Return ResourceManager.GetString("MsgSerieLoeschen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgTermineLoeschen() As String
            Get
                Return ResourceManager.GetString("MsgTermineLoeschen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgVerbindungOK() As String
            Get
                Return ResourceManager.GetString("MsgVerbindungOK", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgVerbindungseinstellungen() As String
            Get
                Return ResourceManager.GetString("MsgVerbindungseinstellungen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgVerbindungseinstellungenTitel() As String
            Get
                Return ResourceManager.GetString("MsgVerbindungseinstellungenTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgVersion() As String
            Get
                Return ResourceManager.GetString("MsgVersion", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property RadioButton0() As String
            Get
                Return ResourceManager.GetString("RadioButton0", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property RadioButton1() As String
            Get
                Return ResourceManager.GetString("RadioButton1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property RadioButton2() As String
            Get
                Return ResourceManager.GetString("RadioButton2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property RadTimePickerBeginnZeit() As String
            Get
                Return ResourceManager.GetString("RadTimePickerBeginnZeit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property RadTimePickerEndZeit() As String
            Get
                Return ResourceManager.GetString("RadTimePickerEndZeit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property scheduleViewMonat() As String
            Get
                Return ResourceManager.GetString("scheduleViewMonat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property scheduleViewTag() As String
            Get
                Return ResourceManager.GetString("scheduleViewTag", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property scheduleViewWoche() As String
            Get
                Return ResourceManager.GetString("scheduleViewWoche", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblAnsprechpartner() As String
            Get
                Return ResourceManager.GetString("TblAnsprechpartner", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblAnwender() As String
            Get
                Return ResourceManager.GetString("TblAnwender", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblBerechtigungAnwender() As String
            Get
                Return ResourceManager.GetString("TblBerechtigungAnwender", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblBerechtigungNichtanzeigen() As String
            Get
                Return ResourceManager.GetString("TblBerechtigungNichtanzeigen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblBerechtigungSperren() As String
            Get
                Return ResourceManager.GetString("TblBerechtigungSperren", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblBetreff() As String
            Get
                Return ResourceManager.GetString("TblBetreff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblBis() As String
            Get
                Return ResourceManager.GetString("TblBis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblEnde() As String
            Get
                Return ResourceManager.GetString("TblEnde", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblFirmenbezeichnung() As String
            Get
                Return ResourceManager.GetString("TblFirmenbezeichnung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblFirmenbezeichnung2() As String
            Get
                Return ResourceManager.GetString("TblFirmenbezeichnung2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblKategorie() As String
            Get
                Return ResourceManager.GetString("TblKategorie", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblPrivat() As String
            Get
                Return ResourceManager.GetString("TblPrivat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblStart() As String
            Get
                Return ResourceManager.GetString("TblStart", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblTelefonnummer() As String
            Get
                Return ResourceManager.GetString("TblTelefonnummer", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblVon() As String
            Get
                Return ResourceManager.GetString("TblVon", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblWiedervorlagen_Bemerkung() As String
            Get
                Return ResourceManager.GetString("TblWiedervorlagen_Bemerkung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblWiedervorlagen_Betreff() As String
            Get
                Return ResourceManager.GetString("TblWiedervorlagen_Betreff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TblWiedervorlagen_Firmenbezeichnung() As String
            Get
                Return ResourceManager.GetString("TblWiedervorlagen_Firmenbezeichnung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Text_Datenbank() As String
            Get
                Return ResourceManager.GetString("Text_Datenbank", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Text_Port() As String
            Get
                Return ResourceManager.GetString("Text_Port", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Text_Server() As String
            Get
                Return ResourceManager.GetString("Text_Server", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Text_User() As String
            Get
                Return ResourceManager.GetString("Text_User", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Text_VPN() As String
            Get
                Return ResourceManager.GetString("Text_VPN", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TextTermineVonBis() As String
            Get
                Return ResourceManager.GetString("TextTermineVonBis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property txtClose() As String
            Get
                Return ResourceManager.GetString("txtClose", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property window1Title() As String
            Get
                Return ResourceManager.GetString("window1Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ALTATEC() As String
            Get
                Return ResourceManager.GetString("ALTATEC", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Abbrechen() As String
            Get
                Return ResourceManager.GetString("Abbrechen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Anlegen() As String
            Get
                Return ResourceManager.GetString("Anlegen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Ansprechpartner() As String
            Get
                Return ResourceManager.GetString("Ansprechpartner", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Anwender() As String
            Get
                Return ResourceManager.GetString("Anwender", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Bemerkung() As String
            Get
                Return ResourceManager.GetString("Bemerkung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Betreff() As String
            Get
                Return ResourceManager.GetString("Betreff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Ende() As String
            Get
                Return ResourceManager.GetString("Ende", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Erinnern() As String
            Get
                Return ResourceManager.GetString("Erinnern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property FahrZeit() As String
            Get
                Return ResourceManager.GetString("FahrZeit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Hervorheben() As String
            Get
                Return ResourceManager.GetString("Hervorheben", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Kat() As String
            Get
                Return ResourceManager.GetString("Kat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Kollegen() As String
            Get
                Return ResourceManager.GetString("Kollegen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Log() As String
            Get
                Return ResourceManager.GetString("Log", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Ort() As String
            Get
                Return ResourceManager.GetString("Ort", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Privat() As String
            Get
                Return ResourceManager.GetString("Privat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Speichern() As String
            Get
                Return ResourceManager.GetString("Speichern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Start() As String
            Get
                Return ResourceManager.GetString("Start", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Taetigkeiten() As String
            Get
                Return ResourceManager.GetString("Taetigkeiten", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Telefon() As String
            Get
                Return ResourceManager.GetString("Telefon", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TerminAnlegenTitel() As String
            Get
                Return ResourceManager.GetString("TerminAnlegenTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Vorwarnzeit() As String
            Get
                Return ResourceManager.GetString("Vorwarnzeit", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
