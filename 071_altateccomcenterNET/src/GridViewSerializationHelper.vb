' Saves and restores a RadGridView's layout per user with Telerik's PersistenceManager, keeping
' each layout as a file in a GridViewSettings folder under the user's home directory. The private
' methods hand data along through the shared stream field. SaveGridViewSettings fills it before
' SaveStream writes it out, and LoadStream reads a file into it before LoadGridViewSettings
' applies it. Both public entry points dispose the stream in Finally, and errors are logged rather
' than rethrown.
Imports altatec.comcenter.NET.GridViewCustomSerialization
Imports Telerik.Windows.Controls

Public Class GridViewSerializationHelper
    ''' <summary>
    ''' Holds the serialized layout only within one SaveStream or LoadStream call, which disposes it
    ''' on exit.
    ''' </summary>
    Private Shared stream As IO.Stream

    Private Shared Sub SaveGridViewSettings(ByVal gridView As RadGridView)
        Try
            stream = New Telerik.Windows.Persistence.PersistenceManager().Save(gridView)
        Catch ex As Exception
            ' Clearing the field lets SaveStream return before it creates any folder or file.
            stream = Nothing
            brinoFen.altatecClass.WriteErrLog(ex, "SaveGridViewSettings", "")
        End Try
    End Sub

    Private Shared Sub LoadGridViewSettings(ByVal gridVIew As RadGridView)
        Try
            If CanLoad() Then
                ' After LoadStream copies the file in, the memory stream sits at its end, so
                ' without this rewind the manager would find no data to read.
                stream.Position = 0
                Dim loadExceptions = New Telerik.Windows.Persistence.PersistenceManager().Load(gridVIew, stream)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "LoadGridViewSettings", "")
        End Try
    End Sub

    Private Shared Function CanLoad() As Boolean
        Try
            ' An empty settings file gives length zero, so nothing is applied to the grid.
            Return stream IsNot Nothing AndAlso stream.Length > 0
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "CanLoad", "")
        End Try
        Return False
    End Function

    Public Shared Sub SaveStream(gridView As RadGridView, fileName As String)
        Try
            SaveGridViewSettings(gridView)
            If stream Is Nothing Then Return
            Dim directory As String = System.IO.Path.Combine(brinoFen.altatecClass.getUserHome(brinoFen.altatecClass.Username), "GridViewSettings")
            If Not IO.Directory.Exists(directory) Then
                IO.Directory.CreateDirectory(directory)
            End If
            ' FileMode.Create replaces any layout saved earlier under the same name.
            Using fileStream As New IO.FileStream(System.IO.Path.Combine(directory, fileName), System.IO.FileMode.Create)
                stream.CopyTo(fileStream)
            End Using
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Comcenter/SaveStream", "")
        Finally
            If stream IsNot Nothing Then stream.Dispose()
        End Try
    End Sub

    Public Shared Sub LoadStream(gridView As RadGridView, fileName As String)
        Try
            Dim filePath As String = System.IO.Path.Combine(brinoFen.altatecClass.getUserHome(brinoFen.altatecClass.Username), "GridViewSettings", fileName)
            If IO.File.Exists(filePath) Then
                Using fileStream As New IO.FileStream(filePath, IO.FileMode.Open)
                    stream = New IO.MemoryStream()
                    fileStream.CopyTo(stream)
                End Using
                LoadGridViewSettings(gridView)
                ' The restored layout is kept without sorting, whatever sort order was saved.
                gridView.SortDescriptors.Clear()
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Comcenter/LoadStream", "")
        Finally
            If stream IsNot Nothing Then stream.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A missing file is simply skipped, so deleting the same setting twice does no harm.
    ''' </summary>
    Public Shared Sub DeleteSetting(fileName As String)
        Try
            Dim filePath As String = System.IO.Path.Combine(brinoFen.altatecClass.getUserHome(brinoFen.altatecClass.Username), "GridViewSettings", fileName)
            If IO.File.Exists(filePath) Then
                IO.File.Delete(filePath)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "DeleteSetting", "")
        End Try
    End Sub

End Class
