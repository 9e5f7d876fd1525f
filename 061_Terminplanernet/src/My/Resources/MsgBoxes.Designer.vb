Namespace My.Resources

    ''' <summary>
    '''  Strongly typed access to the strings of My\Resources\MsgBoxes.resx.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Class MsgBoxes

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Terminplaner.net.MsgBoxes", GetType(MsgBoxes).Assembly)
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

        Public Shared ReadOnly Property MsgAenderungSpeichern() As String
            Get
                Return ResourceManager.GetString("MsgAenderungSpeichern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgDatumformatInkorrekt() As String
            Get
                Return ResourceManager.GetString("MsgDatumformatInkorrekt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgImportiert() As String
            Get
                Return ResourceManager.GetString("MsgImportiert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgImportiertFehler() As String
            Get
                Return ResourceManager.GetString("MsgImportiertFehler", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgKeinDateizugriff() As String
            Get
                Return ResourceManager.GetString("MsgKeinDateizugriff", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgKollegenTerminLoeschen() As String
            Get
                Return ResourceManager.GetString("MsgKollegenTerminLoeschen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgPrivatAnlegen() As String
            Get
                Return ResourceManager.GetString("MsgPrivatAnlegen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgPrivateAendern() As String
            Get
                Return ResourceManager.GetString("MsgPrivateAendern", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgTerminVerschieben() As String
            Get
                Return ResourceManager.GetString("MsgTerminVerschieben", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgUeberschneidung() As String
            Get
                Return ResourceManager.GetString("MsgUeberschneidung", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
