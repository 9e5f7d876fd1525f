' Command that runs its query string as an EntitySelection of T, passing True, and adds that
' selection as its result.
Imports brinoFen
Imports brinoFen.Common
Imports brinoFen.Database

Namespace Search
Public Class DatabaseFilter(Of T As {New, IEntity})
    Inherits TryCatchCommand(Of String, EntitySelection(Of T))

    Protected Sub New(query As String)
        MyBase.New(query)
    End Sub

    Protected Overrides Sub SafeExecute()

        AddResult(New EntitySelection(Of T)(Args, True))

    End Sub

End Class
End Namespace
