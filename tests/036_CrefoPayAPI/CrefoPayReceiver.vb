Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Stands in for the CrefoPay API in tests: a small HTTP receiver on 127.0.0.1 that keeps each posted
''' form (path and fields) and answers with the JSON set in Answer.
''' </summary>
Public Class CrefoPayReceiver
    Implements IDisposable

    Private ReadOnly _listener As New HttpListener
    Public ReadOnly Url As String = "http://127.0.0.1:" & FreePort() & "/2.0/"
    Public ReadOnly Received As New ConcurrentQueue(Of KeyValuePair(Of String, Dictionary(Of String, String)))
    Public Property Answer As String = "{""resultCode"":0}"

    Public Sub New()
        _listener.Prefixes.Add(Url)
        _listener.Start()
        _listener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Private Shared Function FreePort() As Integer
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
        Dim body As String
        Using r As New StreamReader(ctx.Request.InputStream)
            body = r.ReadToEnd()
        End Using
        Dim fields = body.Split("&"c).Where(Function(f) f <> "").Select(Function(f) f.Split("="c)).
            ToDictionary(Function(f) f(0), Function(f) Uri.UnescapeDataString(f(1).Replace("+", " ")))
        Received.Enqueue(New KeyValuePair(Of String, Dictionary(Of String, String))(ctx.Request.Url.AbsolutePath, fields))
        Dim answer = Text.Encoding.UTF8.GetBytes(Me.Answer)
        ctx.Response.ContentType = "application/json"
        ctx.Response.OutputStream.Write(answer, 0, answer.Length)
        ctx.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub
End Class
