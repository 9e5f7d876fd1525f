' Adds AddRange helpers to two observable collections. Each item goes through Add, so listeners
' get one notification per item, and an exception is logged and ends the loop early.
Imports System.Collections.ObjectModel
Imports brinoFen
Imports altatec.comcenter.NET.TreeViewModel

Public Class RangedObservableCollection
    Inherits ObservableCollection(Of TreeViewModel.Archiv)

#Region "Methods"

    Public Sub AddRange(liste As List(Of TreeViewModel.Archiv))
        Try
            For Each AOrdner In liste
                ' A folder whose Name is already present is skipped, and this also covers repeats
                ' inside liste: names A, A, B add two folders.
                If Me.Where(Function(a) a.Name = AOrdner.Name).Count = 0 Then
                    Add(AOrdner)
                End If
            Next
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "AddRange", "")
        End Try
    End Sub

#End Region 'Methods

End Class

Public Class RangedObservableMailCollection
    Inherits ObservableCollection(Of EmailItem)


#Region "Methods"

    Public Sub AddRange(liste As List(Of EmailItem))
        Try
            For Each m In liste
                Add(m)
            Next
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "AddRange", "")
        End Try
    End Sub

#End Region 'Methods

End Class
