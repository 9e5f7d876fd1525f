Namespace My
    ''' <summary>
    ''' The My pieces of this WPF program (MyType Custom): My.Application and My.Computer.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Module MyWpfExtension
        Private s_Computer As New ThreadSafeObjectProvider(Of Microsoft.VisualBasic.Devices.Computer)

        ''' <summary>
        ''' Returns the application object for the running application.
        ''' </summary>
        Friend ReadOnly Property Application() As Global.InfoCenter.NET.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.InfoCenter.NET.Application)
            End Get
        End Property

        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        Friend ReadOnly Property Computer() As Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer.GetInstance()
            End Get
        End Property
    End Module
End Namespace

Partial Class Application
    ''' <summary>
    ''' My.Application.Info: the title, product name and version of this program.
    ''' </summary>
    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property
End Class
