Namespace My.Resources

    ''' <summary>
    '''  Strongly typed access to the strings of My\Resources\Serientermine.resx.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Class Serientermine

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Terminplaner.net.Serientermine", GetType(Serientermine).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Public Shared ReadOnly Property LabelIntervallBezeichnerJahre() As String
            Get
                Return ResourceManager.GetString("LabelIntervallBezeichnerJahre", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelIntervallBezeichnerMonate() As String
            Get
                Return ResourceManager.GetString("LabelIntervallBezeichnerMonate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelIntervallBezeichnerTage() As String
            Get
                Return ResourceManager.GetString("LabelIntervallBezeichnerTage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelIntervallBezeichnerWochen() As String
            Get
                Return ResourceManager.GetString("LabelIntervallBezeichnerWochen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSeite1() As String
            Get
                Return ResourceManager.GetString("LabelSeite1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSeite2() As String
            Get
                Return ResourceManager.GetString("LabelSeite2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LabelSeite3() As String
            Get
                Return ResourceManager.GetString("LabelSeite3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgAnfangvsEnde() As String
            Get
                Return ResourceManager.GetString("MsgAnfangvsEnde", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgAnfangvsEndeZeit() As String
            Get
                Return ResourceManager.GetString("MsgAnfangvsEndeZeit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgBetreff() As String
            Get
                Return ResourceManager.GetString("MsgBetreff", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgKalenderLeer() As String
            Get
                Return ResourceManager.GetString("MsgKalenderLeer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgMonatsTagundMonat() As String
            Get
                Return ResourceManager.GetString("MsgMonatsTagundMonat", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgMonatstag() As String
            Get
                Return ResourceManager.GetString("MsgMonatstag", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTagNichtImMonat() As String
            Get
                Return ResourceManager.GetString("MsgTagNichtImMonat", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTagWiederholung() As String
            Get
                Return ResourceManager.GetString("MsgTagWiederholung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTagkommtnichtvor() As String
            Get
                Return ResourceManager.GetString("MsgTagkommtnichtvor", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTermineGespeichert() As String
            Get
                Return ResourceManager.GetString("MsgTermineGespeichert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTest() As String
            Get
                Return ResourceManager.GetString("MsgTest", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgWochentag() As String
            Get
                Return ResourceManager.GetString("MsgWochentag", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgZahlwert() As String
            Get
                Return ResourceManager.GetString("MsgZahlwert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextJahr() As String
            Get
                Return ResourceManager.GetString("TextJahr", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextMonat() As String
            Get
                Return ResourceManager.GetString("TextMonat", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextTage() As String
            Get
                Return ResourceManager.GetString("TextTage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextWoche() As String
            Get
                Return ResourceManager.GetString("TextWoche", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property VLab4() As String
            Get
                Return ResourceManager.GetString("VLab4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkDi() As String
            Get
                Return ResourceManager.GetString("chkDi", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkDo() As String
            Get
                Return ResourceManager.GetString("chkDo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkFr() As String
            Get
                Return ResourceManager.GetString("chkFr", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkMi() As String
            Get
                Return ResourceManager.GetString("chkMi", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkMo() As String
            Get
                Return ResourceManager.GetString("chkMo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkSa() As String
            Get
                Return ResourceManager.GetString("chkSa", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property chkSo() As String
            Get
                Return ResourceManager.GetString("chkSo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property xX() As String
            Get
                Return ResourceManager.GetString("xX", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
