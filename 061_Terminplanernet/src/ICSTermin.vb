''' <summary>
''' One parsed calendar event with summary, start, end, location, description and category.
''' </summary>
Public Class ICSTermin

    Public Property Start As DateTime

    Public Property Ende As DateTime

    Public Property Name As String

    Public Property Beschreibung As String

    Public Property Ort As String

    Public Property Kategorie As String

End Class
