Imports brinoFen.Common
Imports brinoFen.Database

Namespace Entities

    Public NotInheritable Class DataManipulator(Of T As {EntityBase, New})
        Inherits EntitySelection(Of T)
        Implements IDisposable
        Implements IMaintainable(Of T)

        Sub New()
        End Sub

        Public Sub Save() Implements IMaintainable(Of T).Save
            For Each row As T In Me
                row.ToDatabase()
            Next
        End Sub

        Public Sub Update() Implements IMaintainable(Of T).Update
            For Each row As T In Me
                row.ToDatabase()
            Next
        End Sub

        Public Sub Insert() Implements IMaintainable(Of T).Insert
            For Each row As T In Me
                row.ToDatabase()
            Next
        End Sub

        Public Sub Delete() Implements IMaintainable(Of T).Delete
            Throw New NotImplementedException
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

        ' IDisposable
        Protected Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Me.Clear()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie den Bereinigungscode unten in Dispose(disposing As Boolean) ein.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
End Namespace
