Namespace Helper

    Public Class Tools

        ''' <summary>Starts a program (found through the shell, as a link or a path) in the given window style.</summary>
        Public Shared Function Shell(ByVal sProgramm As String, ByVal sParameter As String, ByVal bShellExecute As Boolean, ByVal eStil As ProcessWindowStyle) As Process
            Return Process.Start(New ProcessStartInfo(sProgramm, sParameter) With {.UseShellExecute = bShellExecute, .WindowStyle = eStil})
        End Function

    End Class

End Namespace
