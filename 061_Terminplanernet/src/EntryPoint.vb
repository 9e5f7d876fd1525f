' Serves as the process entry point. It joins every command-line argument after the program path
' into one start key and ends the process if CheckSartKeyOK rejects that key. Otherwise it records
' the start time, initialises the shared library, builds the Application and runs it until
' shutdown. Any exception that escapes is logged and shown in an error message box.
Imports System.Environment
Imports System.Diagnostics
Imports brinoFen.GardeBex
Imports brinoFen.altatecClass

Public Class EntryPoint

    Public Shared StartTime As Date
    Private Shared app As Application
    <STAThread>
    Public Shared Sub Main(ByVal args() As String)
        Dim iCounter As Integer = 0
        Dim StartKey As String = ""
        ' Index 0 of GetCommandLineArgs is the program path, so it is skipped. The remaining
        ' arguments are joined with no separator: "a" and "b" become "ab".
        For Each sParameter As String In Environment.GetCommandLineArgs
            If iCounter > 0 Then
                StartKey &= sParameter
            End If
            iCounter += 1
        Next

        If Not CheckSartKeyOK(StartKey, True) Then
            End
        End If

        StartTime = Now

        Try
            Dim weiterleitung As String = If(args.Count > 0, args(0), "")
            Select Case weiterleitung.ToLower
                Case "termin"
                Case Else


            End Select

            ' The application runs only while at most 1000 processes share this process name.
            If Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Count <= 1000 Then
                InitAltatec(True)
                app = New Application
                app.InitializeComponent()
                ' Run blocks until the application shuts down.
                app.Run()
            End If

        Catch ex As Exception
            Dim errTitel As String = ex.Message
            WriteErrLog(ex, "EntryPoint/Main")
            System.Windows.MessageBox.Show(ex.ToString(), errTitel, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End Try

    End Sub

End Class
