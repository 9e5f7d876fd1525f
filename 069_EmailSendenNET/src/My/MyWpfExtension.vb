Namespace My
    ''' <summary>
    ''' The My.Application and My.Computer of this WPF program (MainWindow.Setup.vb uses the
    ''' Application's Dispatcher, AddFavoritesToAttachmentsWindow My.Computer.FileSystem).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Module MyWpfExtension
        Private ReadOnly s_Computer As New Global.Microsoft.VisualBasic.Devices.Computer

        Friend ReadOnly Property Application() As Global.EmailSenden.NET.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.EmailSenden.NET.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer
            End Get
        End Property
    End Module
End Namespace
