Imports System.Net
Imports System.Security.Cryptography
Imports System.Threading.Tasks
Imports brinoFen

''' <summary>
''' CrefoPay signs each request with a MAC (HMAC-SHA1 over the values in the order of their names,
''' whitespace removed). The API address is pointed at a listener on this machine.
''' </summary>
<Collection("brinoFen")>
Public Class CrefoPayTests

    Private Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Shared Function Hex(key As String, message As String) As String
        Using h As New HMACSHA1(System.Text.Encoding.UTF8.GetBytes(key))
            Return BitConverter.ToString(h.ComputeHash(System.Text.Encoding.UTF8.GetBytes(message))).Replace("-", "").ToLower()
        End Using
    End Function

    <Fact>
    Public Sub GetTransactionStatusSendsTheSignedRequest()
        Dim url = "http://127.0.0.1:" & FreePort() & "/getTransactionStatus/"
        Dim form As String = Nothing
        Using listener As New HttpListener()
            listener.Prefixes.Add(url)
            listener.Start()
            Dim server = Task.Run(Sub()
                                      Dim ctx = listener.GetContext()
                                      Using r As New IO.StreamReader(ctx.Request.InputStream)
                                          form = r.ReadToEnd()
                                      End Using
                                      Dim answer = Text.Encoding.UTF8.GetBytes("{""resultCode"":0,""transactionStatus"":""DONE""}")
                                      ctx.Response.ContentType = "application/json"
                                      ctx.Response.OutputStream.Write(answer, 0, answer.Length)
                                      ctx.Response.Close()
                                  End Sub)
            CrefoPay.getTransactionStatusURI = url
            CrefoPay.MerchantID = "M 17"
            CrefoPay.StoreID = "S1"
            CrefoPay.PrivateKey = "geheim"
            Dim messages As String = "", reference As String = ""

            Dim status = CrefoPay.GetTransactionStatus("4711", messages, reference)

            server.Wait(10000)
            Assert.Equal("DONE", status)
            Dim fields = form.Split("&"c).Select(Function(f) f.Split("="c)).ToDictionary(Function(f) f(0), Function(f) Uri.UnescapeDataString(f(1).Replace("+", " ")))
            Assert.Equal("4711", fields("orderID"))
            Assert.Equal(Hex("geheim", "M174711S1"), fields("mac"))
        End Using
    End Sub

    <Fact>
    Public Sub GetBonitätGivesTheResultCodeOfAnErrorReply()
        TestDatabase.Konfig()
        Dim url = "http://127.0.0.1:" & FreePort() & "/2.0/"
        Using listener As New HttpListener()
            listener.Prefixes.Add(url)
            listener.Start()
            Dim server = Task.Run(Sub()
                                      Dim ctx = listener.GetContext()
                                      Using r As New IO.StreamReader(ctx.Request.InputStream)
                                          r.ReadToEnd()
                                      End Using
                                      ' An error reply carries no allowedPaymentMethods.
                                      Dim answer = Text.Encoding.UTF8.GetBytes("{""resultCode"":1002,""message"":""Validation error""}")
                                      ctx.Response.ContentType = "application/json"
                                      ctx.Response.OutputStream.Write(answer, 0, answer.Length)
                                      ctx.Response.Close()
                                  End Sub)
            altatecClass.SetSVariable("crefopay_api_url", url)

            Dim result = CrefoPay.GetBonität("M", "Willy", "Testermann", "willy@test.example", "1980-07-03", "Teststr. 6", "Testhausen", "54321", "DE", "DE", "PRIVATE")

            server.Wait(10000)
            Assert.Equal("Fehlercode: 1002", result)
        End Using
    End Sub

    <Fact>
    Public Sub AfterACreditCheckTheStatusCallIsSignedWithThePaymentMerchant()
        TestDatabase.Konfig()
        Dim url = "http://127.0.0.1:" & FreePort() & "/2.0/"
        Dim forms As New List(Of String)
        Using listener As New HttpListener()
            listener.Prefixes.Add(url)
            listener.Start()
            Dim server = Task.Run(Sub()
                                      For i = 1 To 2
                                          Dim ctx = listener.GetContext()
                                          Using r As New IO.StreamReader(ctx.Request.InputStream)
                                              forms.Add(r.ReadToEnd())
                                          End Using
                                          Dim answer = Text.Encoding.UTF8.GetBytes("{""resultCode"":0,""allowedPaymentMethods"":[""BILL""],""transactionStatus"":""DONE""}")
                                          ctx.Response.ContentType = "application/json"
                                          ctx.Response.OutputStream.Write(answer, 0, answer.Length)
                                          ctx.Response.Close()
                                      Next
                                  End Sub)
            altatecClass.SetSVariable("crefopay_api_url", url)
            altatecClass.SetSVariable("crefopay_merchant_id", "M049")
            altatecClass.SetSVariable("crefopay_store_id", "S049")
            altatecClass.SetSVariable("crefopay_private_key", "K049")
            altatecClass.SetSVariable("crefopay_merchant_idboni", "MB049")
            altatecClass.SetSVariable("crefopay_store_idboni", "SB049")
            altatecClass.SetSVariable("crefopay_private_keyboni", "KB049")
            Dim messages As String = "", reference As String = ""

            CrefoPay.GetBonität("M", "Willy", "Testermann", "willy@test.example", "1980-07-03", "Teststr. 6", "Testhausen", "54321", "DE", "DE", "PRIVATE")
            Dim status = CrefoPay.GetTransactionStatus("4712", messages, reference)

            server.Wait(10000)
            Assert.Equal("DONE", status)
            Dim fields = forms(1).Split("&"c).Select(Function(f) f.Split("="c)).ToDictionary(Function(f) f(0), Function(f) Uri.UnescapeDataString(f(1).Replace("+", " ")))
            Assert.Equal({"M049", "S049"}, {fields("merchantID"), fields("storeID")})
            Assert.Equal(Hex("K049", "M0494712S049"), fields("mac"))
        End Using
    End Sub
End Class
