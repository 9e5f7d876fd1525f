Namespace My

    ''' <summary>
    ''' My.Application and My.Computer for this WPF program (MyType Custom brings no My members of its own).
    ''' </summary>
    <HideModuleName()>
    Friend Module MyWpfExtension

        Private ReadOnly s_Computer As New Global.Microsoft.VisualBasic.Devices.Computer

        Friend ReadOnly Property Application() As Global.altatec.BIManager.NET.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.altatec.BIManager.NET.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer
            End Get
        End Property

    End Module

End Namespace
