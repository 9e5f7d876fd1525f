''' <summary>
''' CrefoPay's billing address as the API takes it in JSON (the same class as 036_CrefoPayAPI's
''' address, which 036 keeps in its Form1.2.vb beside its form).
''' </summary>
Public Class address
    Public Property street As String
    Public Property zip As String
    Public Property city As String
    Public Property country As String
End Class
