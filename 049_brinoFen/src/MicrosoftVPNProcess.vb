Imports System.Diagnostics

''' <summary>
''' Dials a connection by running rasdial.exe with the name, address and password as command-line
''' arguments.
''' </summary>
Class MicrosoftVPNProcess
    Implements Common.IProcess

#Region "Properties"
    Public Property Address As String
    Public Property Password As String
    Public ReadOnly Property ExecutatbleName As String
        Get
            Return "rasdial.exe"
        End Get
    End Property
    Public Property Name As String
#End Region
    Public Function GetAction() As System.Action Implements Common.IProcess.GetAction
        ' The process is set up with the current property values when GetAction is called, and the
        ' returned action starts it and then disposes it, so each call to GetAction yields one
        ' single-use launch.
        Dim p As New Process()
        If p.StartInfo IsNot Nothing Then
            Dim info As New ProcessStartInfo
            p.StartInfo = info
        End If
        p.StartInfo.FileName = ExecutatbleName
        p.StartInfo.Arguments = GetParams()
        Return Sub()
                   Using p
                       p.Start()
                   End Using
               End Sub
    End Function

    Public Function GetParams() As String Implements Common.IProcess.GetParams
        ' Arguments containing a space are wrapped in double quotes; e.g. name My VPN, address
        ' host and password pw give "My VPN" host pw, and a Nothing value joins as empty text.
        Return QuoteArg(Name) & " " & QuoteArg(Address) & " " & QuoteArg(Password)
    End Function

    Private Shared Function QuoteArg(value As String) As String
        If value IsNot Nothing AndAlso value.Contains(" ") Then Return """" & value & """"
        Return value
    End Function


    Public Sub Start() Implements Common.IProcess.Start
        Try
            GetAction()()
        Catch ex As Exception
            altatecClass.MsgBox2("Fehler beim Verbinden über VPN: " & vbNewLine & ex.Message, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
        End Try

    End Sub
End Class
