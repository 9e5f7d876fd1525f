' Holds a verb name and its command text. Both are set once through the constructor and exposed
' only through read-only properties, so an instance cannot change after it is built.
Option Explicit On

Namespace BrendanGrant.Helpers.FileAssociation
    Public Class ProgramVerb
        Private m_name As String
        Private m_command As String

        Public ReadOnly Property Command() As String
            Get
                Return m_command
            End Get
        End Property
        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

        Public Sub New(ByVal name As String, ByVal command As String)
            m_name = name
            m_command = command
        End Sub

    End Class
End Namespace
