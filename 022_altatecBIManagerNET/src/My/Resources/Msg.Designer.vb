Namespace My.Resources

    '''<summary>
    '''  Strongly-typed resource class for the messages in Msg.resx (base name altatec.BIManager.NET.Msg).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class Msg

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("altatec.BIManager.NET.Msg", GetType(Msg).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property MsgFehlerSerialisierung() As String
            Get
                Return ResourceManager.GetString("MsgFehlerSerialisierung", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgZuGross() As String
            Get
                Return ResourceManager.GetString("MsgZuGross", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgfolgenedeNummerUngueltig() As String
            Get
                Return ResourceManager.GetString("MsgfolgenedeNummerUngueltig", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MsgkeinegueltigeAuswertungsnummer() As String
            Get
                Return ResourceManager.GetString("MsgkeinegueltigeAuswertungsnummer", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
