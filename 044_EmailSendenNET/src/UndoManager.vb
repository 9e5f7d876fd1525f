Imports System.Runtime.InteropServices

Public Class UndoManager
    ''' <summary>
    ''' Both fields hold the same GUID, so one value serves as service ID and interface ID in
    ''' QueryService.
    ''' </summary>
    Dim SID_SOleUndoManager As Guid = New Guid("D001F200-EF97-11CE-9BC9-00AA00608E01")
    Dim IID_IOleUndoManager As Guid = New Guid("D001F200-EF97-11CE-9BC9-00AA00608E01")

    Private _Doc As Object
    Public Property Manager As IOleUndoManager

    Public Sub New(ByVal doc As Object)
        _Doc = doc
        ' Runs in the constructor, so a failure in GetUndoManager escapes New and no UndoManager
        ' is created.
        Me.Manager = Me.GetUndoManager()
    End Sub

    Private Function GetUndoManager() As IOleUndoManager
        Dim oleUndoManager As IOleUndoManager

        ' _Doc must implement UCOMIServiceProvider; otherwise this conversion throws.
        Dim IServiceProv As UCOMIServiceProvider = _Doc
        Dim IntPnt As IntPtr = IServiceProv.QueryService(SID_SOleUndoManager, IID_IOleUndoManager)
        Try
            oleUndoManager = Marshal.GetObjectForIUnknown(IntPnt)
        Finally
            Marshal.Release(IntPnt)
        End Try

        Return oleUndoManager
    End Function
End Class
