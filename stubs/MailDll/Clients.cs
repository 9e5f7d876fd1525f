// Stand-in for Limilabs Mail.dll, namespaces Limilabs.Client, Limilabs.Client.POP3 and Limilabs.Client.SMTP:
// the POP3 and SMTP clients, handed on to MailKit's Pop3Client and SmtpClient.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using MailKit;
using MailKit.Security;
using Limilabs.Mail;

namespace Limilabs.Client
{
    public class ServerCertificateValidateEventArgs : EventArgs
    {
        public X509Certificate2 Certificate { get; internal set; }
        public X509Chain Chain { get; internal set; }
        public SslPolicyErrors SslPolicyErrors { get; internal set; }
        public bool IsValid { get; set; }
    }

    /// <summary>What the POP3 and SMTP clients share: connect (plain, SSL, STARTTLS), login, timeouts, close.</summary>
    public abstract class ClientBase : IDisposable
    {
        internal readonly MailService Service;
        private string host;
        private int port;

        internal ClientBase(MailService service)
        {
            Service = service;
            Service.ServerCertificateValidationCallback = (s, cert, chain, errors) =>
            {
                var e = new ServerCertificateValidateEventArgs
                {
                    Certificate = cert == null ? null : new X509Certificate2(cert), Chain = chain,
                    SslPolicyErrors = errors, IsValid = errors == SslPolicyErrors.None
                };
                ServerCertificateValidate?.Invoke(this, e);
                return e.IsValid;
            };
        }

        public event EventHandler<ServerCertificateValidateEventArgs> ServerCertificateValidate;

        internal abstract int DefaultSslPort { get; }

        public TimeSpan SendTimeout { get => TimeSpan.FromMilliseconds(Service.Timeout); set => Service.Timeout = Math.Max(Service.Timeout, (int)value.TotalMilliseconds); }
        public TimeSpan ReceiveTimeout { get => TimeSpan.FromMilliseconds(Service.Timeout); set => Service.Timeout = Math.Max(Service.Timeout, (int)value.TotalMilliseconds); }

        public void Connect(string host, int port) => Open(host, port, SecureSocketOptions.None);
        public void ConnectSSL(string host) => Open(host, DefaultSslPort, SecureSocketOptions.SslOnConnect);
        public void ConnectSSL(string host, int port) => Open(host, port, SecureSocketOptions.SslOnConnect);

        /// <summary>Switches the plain connection to TLS (the connection is opened again with STARTTLS).</summary>
        public void StartTLS()
        {
            Service.Disconnect(true);
            Open(host, port, SecureSocketOptions.StartTls);
        }

        public void Login(string user, string password) => Service.Authenticate(user, password);
        /// <summary>Signs in with the strongest method the server offers.</summary>
        public void UseBestLogin(string user, string password) => Service.Authenticate(user, password);

        public void Close()
        {
            if (Service.IsConnected) Service.Disconnect(true);
        }

        public void Dispose()
        {
            if (Service.IsConnected) Service.Disconnect(false);
            Service.Dispose();
        }

        private void Open(string host, int port, SecureSocketOptions options)
        {
            this.host = host;
            this.port = port;
            Service.Connect(host, port, options);
        }
    }
}

namespace Limilabs.Client.POP3
{
    public class Pop3 : ClientBase
    {
        private List<string> uids = new List<string>();

        public Pop3() : base(new MailKit.Net.Pop3.Pop3Client()) { }

        /// <summary>
        /// The same client under the name POP3.Pop3: with both Limilabs.Client and Limilabs.Client.POP3 imported,
        /// VB binds "POP3" in "POP3.Pop3" to this class, so the name must resolve inside it too.
        /// </summary>
        public class POP3 : Pop3 { }
        private MailKit.Net.Pop3.Pop3Client Client => (MailKit.Net.Pop3.Pop3Client)Service;
        internal override int DefaultSslPort => 995;

        /// <summary>The unique ids (UIDL) of all messages in the mailbox.</summary>
        public List<string> GetAll()
        {
            uids = Client.GetMessageUids().ToList();
            return new List<string>(uids);
        }

        public byte[] GetMessageByUID(string uid)
        {
            using (var stream = Client.GetStream(Index(uid)))
            using (var copy = new MemoryStream())
            {
                stream.CopyTo(copy);
                return copy.ToArray();
            }
        }

        /// <summary>Marks the message for deletion; the server removes it when the session is closed.</summary>
        public void DeleteMessageByUID(string uid) => Client.DeleteMessage(Index(uid));

        private int Index(string uid)
        {
            int i = uids.IndexOf(uid);
            if (i < 0) { uids = Client.GetMessageUids().ToList(); i = uids.IndexOf(uid); }
            if (i < 0) throw new ArgumentException("No message with this UID on the server: " + uid);
            return i;
        }
    }
}

namespace Limilabs.Client.SMTP
{
    public enum SendMessageStatus { Success = 0, PartialSuccess = 1, Failure = 2 }
    public enum SmtpResponseStatus { Positive, Intermediate, TransientNegative, PermanentNegative }

    public class SmtpResponse
    {
        public int Code { get; internal set; }
        public string Message { get; internal set; }
        public SmtpResponseStatus Status =>
            Code >= 500 ? SmtpResponseStatus.PermanentNegative : Code >= 400 ? SmtpResponseStatus.TransientNegative
            : Code >= 300 ? SmtpResponseStatus.Intermediate : SmtpResponseStatus.Positive;
    }

    public interface ISendMessageResult
    {
        SendMessageStatus Status { get; }
        /// <summary>Every reply of the server while the message was sent (MAIL FROM, RCPT TO, DATA ...).</summary>
        IList<SmtpResponse> AllResponses { get; }
    }

    internal sealed class SendMessageResult : ISendMessageResult
    {
        public SendMessageStatus Status { get; set; }
        public IList<SmtpResponse> AllResponses { get; set; }
    }

    public class Smtp : ClientBase
    {
        private readonly ReplyLog log;

        public Smtp() : this(new ReplyLog()) { }
        private Smtp(ReplyLog log) : base(new MailKit.Net.Smtp.SmtpClient(log)) { this.log = log; }
        private MailKit.Net.Smtp.SmtpClient Client => (MailKit.Net.Smtp.SmtpClient)Service;
        internal override int DefaultSslPort => 465;

        public ISendMessageResult SendMessage(IMail email)
        {
            log.Clear();
            var status = SendMessageStatus.Success;
            try
            {
                Client.Send(((MailMessage)email).Message);
            }
            catch (MailKit.Net.Smtp.SmtpCommandException)
            {
                status = SendMessageStatus.Failure;
            }
            return new SendMessageResult { Status = status, AllResponses = log.Replies() };
        }

        /// <summary>Collects the server's reply lines ("250-..." continued, "250 ..." final) from MailKit's protocol log.</summary>
        private sealed class ReplyLog : IProtocolLogger
        {
            private readonly StringBuilder text = new StringBuilder();
            public IAuthenticationSecretDetector AuthenticationSecretDetector { get; set; }
            public void LogConnect(Uri uri) { }
            public void LogClient(byte[] buffer, int offset, int count) { }
            public void LogServer(byte[] buffer, int offset, int count) => text.Append(Encoding.UTF8.GetString(buffer, offset, count));
            public void Clear() => text.Clear();
            public void Dispose() { }

            public IList<SmtpResponse> Replies()
            {
                var list = new List<SmtpResponse>();
                var lines = new List<string>();
                foreach (string line in text.ToString().Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (line.Length < 3 || !int.TryParse(line.Substring(0, 3), out int code)) continue;
                    lines.Add(line.Length > 4 ? line.Substring(4) : "");
                    if (line.Length == 3 || line[3] == ' ')
                    {
                        list.Add(new SmtpResponse { Code = code, Message = string.Join(Environment.NewLine, lines) });
                        lines.Clear();
                    }
                }
                return list;
            }
        }
    }
}
