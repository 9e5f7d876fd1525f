''' <summary>
''' Wraps one user name in a read-write property, and ToString returns that same name, so displaying
''' the object as text shows the user name.
''' </summary>
Public Class UserEintrag
    Private m_Username As String
    Public Property Username() As String
        Get
            Return m_Username
        End Get
        Set(value As String)
            m_Username = (value)
        End Set
    End Property

    Public Sub New(ByVal userName As String)
        m_Username = userName
    End Sub
    Public Overrides Function ToString() As String
        Return m_Username
    End Function
End Class
