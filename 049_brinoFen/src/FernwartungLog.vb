''' <summary>
''' Presents a Fernwartung log entry through properties that map onto inherited Gruppen fields.
''' StartSession and EndSession both read and write Datum, so setting either one changes both. Log
''' maps to Beschreibung. FernwartungID and ALTATECNummer are strings converted to and from
''' Gruppennummer and Gruppennummer2 with CLng and CInt, so setting either to text that is not a
''' number throws.
''' </summary>
Public Class FernwartungLog
    Inherits Entities.Gruppen
    Public Property StartSession As DateTime
        Get
            Return Datum
        End Get
        Set(value As DateTime)
            Datum = value
        End Set
    End Property
    Public Property EndSession As DateTime
        Get
            Return Datum
        End Get
        Set(value As DateTime)
            Datum = value
        End Set
    End Property
    Public Property Log As String
        Get
            Return Beschreibung
        End Get
        Set(value As String)
            Beschreibung = value
        End Set
    End Property
    Public Property FernwartungID As String
        Get
            Return CStr(Gruppennummer)
        End Get
        Set(value As String)
            Gruppennummer = CLng(value)
        End Set
    End Property
    Public Property ALTATECNummer As String
        Get
            Return CStr(Gruppennummer2)
        End Get
        Set(value As String)
            Gruppennummer2 = CInt(value)
        End Set
    End Property

    Public Sub New()
    End Sub
End Class
