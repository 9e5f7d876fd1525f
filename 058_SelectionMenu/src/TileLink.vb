''' <summary>
''' Holds a description string paired with a path string; no behavior.
''' </summary>
Public Class TileLink
    Public Property Description As String
    Public Property Path As String

End Class
