' Stand-in for WPF's PresentationFramework assembly, for tests under Mono (which has no WPF): the MessageBox
' that altatecClass.MsgBox2 calls, with its enums. No window: the text goes to the console.
<Assembly: System.Reflection.AssemblyVersion("4.0.0.0")>

Namespace System.Windows
    Public NotInheritable Class MessageBox
        Public Shared Function Show(messageBoxText As String, caption As String, button As MessageBoxButton, icon As MessageBoxImage,
                                    defaultResult As MessageBoxResult, options As MessageBoxOptions) As MessageBoxResult
            Console.WriteLine(caption & ": " & messageBoxText)
            If defaultResult <> MessageBoxResult.None Then Return defaultResult
            Return If(button = MessageBoxButton.YesNo OrElse button = MessageBoxButton.YesNoCancel, MessageBoxResult.Yes, MessageBoxResult.OK)
        End Function
    End Class

    Public Enum MessageBoxButton
        OK = 0
        OKCancel = 1
        YesNoCancel = 3
        YesNo = 4
    End Enum

    Public Enum MessageBoxImage
        None = 0
        [Error] = 16
        Hand = 16
        [Stop] = 16
        Question = 32
        Exclamation = 48
        Warning = 48
        Asterisk = 64
        Information = 64
    End Enum

    <Flags>
    Public Enum MessageBoxOptions
        None = 0
        DefaultDesktopOnly = &H20000
        RightAlign = &H80000
        RtlReading = &H100000
        ServiceNotification = &H200000
    End Enum

    Public Enum MessageBoxResult
        None = 0
        OK = 1
        Cancel = 2
        Yes = 6
        No = 7
    End Enum
End Namespace
