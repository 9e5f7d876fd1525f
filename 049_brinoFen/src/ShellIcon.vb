''' <summary>
''' The icon the system shows for a file (that of its type's program).
''' </summary>
Public NotInheritable Class ShellIcon
    Private Sub New()
    End Sub

    Public Shared Function GetLargeIcon(file As String) As System.Drawing.Icon
        Return System.Drawing.Icon.ExtractAssociatedIcon(file)
    End Function

    Public Shared Function GetSmallIcon(file As String) As System.Drawing.Icon
        Using large = GetLargeIcon(file)
            Return New System.Drawing.Icon(large, 16, 16)
        End Using
    End Function
End Class
