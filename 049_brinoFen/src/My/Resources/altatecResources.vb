Namespace My.Resources

    ''' <summary>
    ''' The library's shared texts (My/Resources/altatecResources.resx), read like the designer-built
    ''' tables in Resources.Designer.vb.
    ''' </summary>
    Public Class altatecResources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("brinoFen.altatecResources", GetType(altatecResources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Public Shared ReadOnly Property MsgAchtungTitel() As String
            Get
                Return ResourceManager.GetString("MsgAchtungTitel")
            End Get
        End Property
    End Class
End Namespace
