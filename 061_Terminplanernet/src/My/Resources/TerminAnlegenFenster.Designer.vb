Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class TerminAnlegenFenster
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Terminplaner.net.TerminAnlegenFenster", GetType(TerminAnlegenFenster).Assembly)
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
        
        Public Shared ReadOnly Property btnAnlegen() As String
            Get
                Return ResourceManager.GetString("btnAnlegen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnKollegenEinladenTooltip() As String
            Get
                Return ResourceManager.GetString("btnKollegenEinladenTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnMAPopup() As String
            Get
                Return ResourceManager.GetString("btnMAPopup", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnSMS() As String
            Get
                Return ResourceManager.GetString("btnSMS", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTB() As String
            Get
                Return ResourceManager.GetString("btnTB", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTerminAbbrechen() As String
            Get
                Return ResourceManager.GetString("btnTerminAbbrechen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTerminSpeichern() As String
            Get
                Return ResourceManager.GetString("btnTerminSpeichern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnTicket() As String
            Get
                Return ResourceManager.GetString("btnTicket", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnWV() As String
            Get
                Return ResourceManager.GetString("btnWV", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboErinnern() As String
            Get
                Return ResourceManager.GetString("cboErinnern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboHervorheben() As String
            Get
                Return ResourceManager.GetString("cboHervorheben", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cboPrivat() As String
            Get
                Return ResourceManager.GetString("cboPrivat", resourceCulture)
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
        
        Public Shared ReadOnly Property LabelBemerkung() As String
            Get
                Return ResourceManager.GetString("LabelBemerkung", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelBetreff() As String
            Get
                Return ResourceManager.GetString("LabelBetreff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelAltatecNr() As String
            Get
                Return ResourceManager.GetString("LabelAltatecNr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelFahrzeit() As String
            Get
                Return ResourceManager.GetString("LabelFahrzeit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelKategorie() As String
            Get
                Return ResourceManager.GetString("LabelKategorie", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelKollegen() As String
            Get
                Return ResourceManager.GetString("LabelKollegen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelLog() As String
            Get
                Return ResourceManager.GetString("LabelLog", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelOrt() As String
            Get
                Return ResourceManager.GetString("LabelOrt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTaetigkeiten() As String
            Get
                Return ResourceManager.GetString("LabelTaetigkeiten", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTelefon() As String
            Get
                Return ResourceManager.GetString("LabelTelefon", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelVorwarnzeit() As String
            Get
                Return ResourceManager.GetString("LabelVorwarnzeit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelZeitBis() As String
            Get
                Return ResourceManager.GetString("LabelZeitBis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelZeitVon() As String
            Get
                Return ResourceManager.GetString("LabelZeitVon", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgAenderungSpeichern() As String
            Get
                Return ResourceManager.GetString("MsgAenderungSpeichern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgBetreff() As String
            Get
                Return ResourceManager.GetString("MsgBetreff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgCheckAsp() As String
            Get
                Return ResourceManager.GetString("MsgCheckAsp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgPrivat() As String
            Get
                Return ResourceManager.GetString("MsgPrivat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MsgSchonAngelegt() As String
            Get
                Return ResourceManager.GetString("MsgSchonAngelegt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property StringFahrzeitMinute() As String
            Get
                Return ResourceManager.GetString("StringFahrzeitMinute", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property StringFahrzeitStunde() As String
            Get
                Return ResourceManager.GetString("StringFahrzeitStunde", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property StringFahrzeitTag() As String
            Get
                Return ResourceManager.GetString("StringFahrzeitTag", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property StringFahrzeitTage() As String
            Get
                Return ResourceManager.GetString("StringFahrzeitTage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property txtSerienterminspeichern() As String
            Get
                Return ResourceManager.GetString("txtSerienterminspeichern", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property window2() As String
            Get
                Return ResourceManager.GetString("window2", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
