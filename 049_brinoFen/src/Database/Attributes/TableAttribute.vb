Namespace Database.Attributes
    ''' <summary>
    ''' Attribute behandelt Tabellen-Namen innerhalb der Datenbank.
    ''' </summary>
    ''' <remarks>Genutzt um Namen korrekt innerhalb des Systems abzubilden.</remarks>
    Public Class TableAttribute
        Inherits Attribute

        Private _name As String

        ''' <summary>
        ''' Name der Tabelle innerhalb der Datenbank.
        ''' </summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Private Set(value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' Standard-Konstruktor.
        ''' </summary>
        ''' <param name="name">Name der Tabelle.</param>
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class
End Namespace
