using System;
using System.Collections.Concurrent;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace ixdaDexnet.Tests
{
    /// <summary>
    /// Stands in for the push service (altatec.phone / altatec.togo) in tests: a small HTTP receiver on
    /// 127.0.0.1 that keeps each posted body and answers 201.
    /// </summary>
    public sealed class PushReceiver : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        public readonly string Url = "http://127.0.0.1:" + FreePort() + "/";
        public readonly ConcurrentQueue<string> Bodies = new ConcurrentQueue<string>();

        public PushReceiver()
        {
            _listener.Prefixes.Add(Url);
            _listener.Start();
            _listener.BeginGetContext(OnRequest, null);
        }

        private static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        private void OnRequest(IAsyncResult ar)
        {
            HttpListenerContext ctx;
            try
            {
                ctx = _listener.EndGetContext(ar);
                _listener.BeginGetContext(OnRequest, null);
            }
            catch (Exception) { return; }
            using (var r = new StreamReader(ctx.Request.InputStream))
                Bodies.Enqueue(r.ReadToEnd());
            ctx.Response.StatusCode = 201;
            ctx.Response.Close();
        }

        public void Dispose() { _listener.Close(); }
    }
}
