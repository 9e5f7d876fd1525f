''' <summary>
''' Pairs a group name with its ID. ToString returns only the name, so anything that displays the
''' item through ToString shows the name while the ID travels with the item.
''' </summary>
Public Class GruppenData
    Private m_GruppenID As String
    Private m_gruppenName As String

    Public Property GruppenID As String
        Get
            Return m_GruppenID
        End Get
        Set(value As String)
            m_GruppenID = value
        End Set
    End Property

    Public Property GruppenName As String
        Get
            Return m_gruppenName
        End Get
        Set(value As String)
            m_gruppenName = value
        End Set
    End Property

    ''' <summary>
    ''' The name comes first and the ID second, so positional callers must not swap them.
    ''' </summary>
    Public Sub New(ByVal gName As String, ByVal gID As String)
        Me.m_GruppenID = gID
        Me.m_gruppenName = gName
    End Sub
    Public Overrides Function ToString() As String
        Return GruppenName
    End Function
End Class
