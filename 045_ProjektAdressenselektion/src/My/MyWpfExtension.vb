Namespace My

    ''' <summary>
    ''' My.Application for this WPF program (MyType Custom brings no My members of its own).
    ''' </summary>
    <HideModuleName()>
    Friend Module MyWpfExtension

        Friend ReadOnly Property Application() As Global.Projekt_Adressenselektion.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.Projekt_Adressenselektion.Application)
            End Get
        End Property

    End Module

End Namespace
