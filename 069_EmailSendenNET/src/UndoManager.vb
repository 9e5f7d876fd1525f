#Region "Undo Manager"

''' <summary>
''' Wraps the Undo functionality for the WebBrowser object
''' </summary>
Public Class UndoManager
    ''' <summary>
    ''' The service id and the interface id are the same GUID, and both are passed to QueryService.
    ''' </summary>
    Private SID_SOleUndoManager As New Guid("D001F200-EF97-11CE-9BC9-00AA00608E01")
    Private IID_IOleUndoManager As New Guid("D001F200-EF97-11CE-9BC9-00AA00608E01")

    Private _Doc As Object
    Private _Manager As IOleUndoManager

    Public Property Manager() As IOleUndoManager
        Get
            Return _Manager
        End Get
        Set(ByVal value As IOleUndoManager)
            _Manager = value
        End Set
    End Property

#Region "Public Methods"

    ''' <summary>
    ''' Creates an instance of an undo manager object
    ''' </summary>
    ''' <param name="doc">The HTML Document object to manage undo for</param>
    Public Sub New(ByVal doc As Object)
        Me._Doc = doc
        ' The manager is fetched once, here; later changes to the document are not picked up.
        Me.Manager = GetUndoManager()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Uses COM to get the Undo Manager of the document
    ''' </summary>
    ''' <returns></returns>
    Private Function GetUndoManager() As IOleUndoManager
        ' doc must implement UCOMIServiceProvider, or DirectCast throws InvalidCastException.
        Dim pointer As IntPtr = DirectCast(Me._Doc, UCOMIServiceProvider).QueryService(SID_SOleUndoManager, IID_IOleUndoManager)
        Try
            Return DirectCast(System.Runtime.InteropServices.Marshal.GetObjectForIUnknown(pointer), IOleUndoManager)
        Finally
            System.Runtime.InteropServices.Marshal.Release(pointer)
        End Try
    End Function

#End Region

End Class
#End Region
