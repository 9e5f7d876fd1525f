''' <summary>
''' One segment's inclusive span in the original string (Start, Ende) and in the reduced text
''' (nStart, nEnde), with an id and an empty flag marking line breaks.
''' </summary>
Public Class StringRange
    Public Property Start As Integer
    Public Property Ende As Integer
    Public Property nStart As Integer
    Public Property nEnde As Integer
    Public Property id As Integer
    Public Property empty As Boolean = False

    Sub New(startP As Integer, endeP As Integer, start2 As Integer, ende2 As Integer, myID As Integer)
        Start = startP
        Ende = endeP
        nStart = start2
        nEnde = ende2
        id = myID
    End Sub
End Class
