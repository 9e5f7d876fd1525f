Namespace My

    ''' <summary>
    ''' My.Computer for this WPF program (MyType Custom brings no My members of its own).
    ''' </summary>
    <HideModuleName()>
    Friend Module MyWpfExtension

        Private ReadOnly s_Computer As New ThreadSafeObjectProvider(Of Devices.Computer)

        Friend ReadOnly Property Computer() As Devices.Computer
            Get
                Return s_Computer.GetInstance()
            End Get
        End Property

    End Module

End Namespace
