Namespace Database.Parameters
''' <summary>
''' Carries only the table name and key for a delete. Data always returns Nothing, since no column
''' values are needed.
''' </summary>
Public Class DeleteCommandArgs
    Private _id As Long = 0
    Private _tableName As String
    Public ReadOnly Property ID As Long
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property TableName As String
        Get
            Return _tableName
        End Get
    End Property

    Public ReadOnly Property Data As Dictionary(Of String, String)
        Get
            Return Nothing
        End Get
    End Property

    Public Sub New(tableName As String, entitityID As Long)
        _tableName = tableName
        ' A zero or negative id is ignored, leaving ID at 0.
        If entitityID > 0 Then
            _id = entitityID
        End If
    End Sub
End Class
End Namespace
