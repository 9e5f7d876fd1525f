''' <summary>
''' Holds a person's salutation, names, birth date and email as unvalidated strings.
''' </summary>
Public Class person
    Public Property salutation As String
    Public Property name As String
    Public Property surname As String
    Public Property dateOfBirth As String
    Public Property email As String
End Class
