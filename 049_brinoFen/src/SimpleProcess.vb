Imports System.Diagnostics

''' <summary>
''' Launches any file, with optional arguments, as an IProcess.
''' </summary>
Public Class SimpleProcess
    Implements Common.IProcess

    Public Property Arguments() As String
    Public Property FileName() As String

    Public Function GetParams() As String Implements Common.IProcess.GetParams
        Return Arguments
    End Function
    Public Function GetAction() As System.Action Implements Common.IProcess.GetAction
        ' FileName and Arguments are copied when GetAction runs, so later property changes don't
        ' reach the returned action. Each run of that action creates, starts and disposes a fresh
        ' Process, so it can be run repeatedly.
        Dim fn As String = FileName
        Dim args As String = Arguments
        Return Sub()
                   Using p As New Process()
                       p.StartInfo.FileName = fn
                       p.StartInfo.Arguments = args
                       p.Start()
                   End Using
               End Sub
    End Function

    Public Sub Start() Implements Common.IProcess.Start
        Try
            ' A failure is reported in a message box that names the file.
            GetAction()()
        Catch ex As Exception
            altatecClass.MsgBox2("Fehler beim öffnen von '" & FileName & "' : " & vbNewLine & ex.Message, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
        End Try
    End Sub
End Class
