Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Stands in for the push service (altatec.phone / altatec.togo) in tests: a small HTTP receiver on
''' 127.0.0.1 that keeps each posted body with its path and answers 201.
''' </summary>
Public Class PushReceiver
    Implements IDisposable

    Private ReadOnly _listener As New HttpListener
    Public ReadOnly Url As String = "http://127.0.0.1:" & FreePort() & "/"
    Public ReadOnly Received As New ConcurrentQueue(Of KeyValuePair(Of String, String))

    Public Sub New()
        _listener.Prefixes.Add(Url)
        _listener.Start()
        _listener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Sub OnRequest(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = _listener.EndGetContext(ar)
            _listener.BeginGetContext(AddressOf OnRequest, Nothing)
        Catch
            Return
        End Try
        Using r As New StreamReader(ctx.Request.InputStream)
            Received.Enqueue(New KeyValuePair(Of String, String)(ctx.Request.Url.AbsolutePath, r.ReadToEnd()))
        End Using
        ctx.Response.StatusCode = 201
        ctx.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub
End Class
