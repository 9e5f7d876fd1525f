Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports brinoFen

''' <summary>
''' FrmMain is started as its callers start it: a process with the command word, the input in the
''' settings and the result written back to them. The CrefoPay address points at a receiver on this
''' machine; the MAC is checked against one computed here.
''' </summary>
Public Class CrefoPayAPITests

    Private Shared Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "t036-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Private Shared Function ValuesFile(home As String) As String
        Return Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "vb and vba program settings", "lantelix edv - dienstleistungen", "altatec", "values.xml")
    End Function

    ''' <summary>A home of its own for the program: this machine's connection and the given settings.</summary>
    Private Shared Function NewHome(settings As Dictionary(Of String, String)) As String
        Dim home = NewFolder()
        Directory.CreateDirectory(Path.GetDirectoryName(ValuesFile(home)))
        Dim values As New XElement("values")
        For Each k In {"ODBCSERVER", "ODBCPORT", "ODBCUser", "ODBCKennwort", "ODBCDBName", "USERNAME_momentan"}
            If Not settings.ContainsKey(k) Then settings(k) = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", k, "")
        Next
        For Each kv In settings
            values.Add(New XElement("value", New XAttribute("name", kv.Key), New XAttribute("type", "string"), kv.Value))
        Next
        values.Save(ValuesFile(home))
        Return home
    End Function

    Private Shared Function Setting(home As String, key As String) As String
        Dim v = XElement.Load(ValuesFile(home)).Elements("value").FirstOrDefault(Function(e) CStr(e.Attribute("name")) = key)
        Return If(v Is Nothing, Nothing, v.Value)
    End Function

    Private Shared Function RunFrmMain(home As String, command As String) As Integer
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CrefoPayAPI.exe")
        Dim mono = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim psi As New ProcessStartInfo(If(mono, "mono", exe), If(mono, """" & exe & """ ", "") & command) With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(psi)
            If Not p.WaitForExit(60000) Then p.Kill()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' Points the program's CrefoPay address (the system variable crefopay_api_url) at the receiver.
    ''' </summary>
    Private Shared Sub PointAtReceiver(home As String, url As String)
        altatecClass.SetSVariable("crefopay_api_url", url)
    End Sub

    Private Shared Function Mac(key As String, data As String) As String
        Using h As New HMACSHA1(Text.Encoding.UTF8.GetBytes(key))
            Return BitConverter.ToString(h.ComputeHash(Text.Encoding.UTF8.GetBytes(data))).Replace("-", "").ToLower()
        End Using
    End Function

    ''' <summary>The credentials FrmMain's CrefoPay calls read from s_variablen.</summary>
    Private Shared Sub Credentials()
        altatecClass.getDBConn()
        altatecClass.SetSVariable("crefopay_merchant_id", "M036")
        altatecClass.SetSVariable("crefopay_store_id", "S036")
        altatecClass.SetSVariable("crefopay_private_key", "K036")
        altatecClass.SetSVariable("crefopay_merchant_idboni", "MB036")
        altatecClass.SetSVariable("crefopay_store_idboni", "SB036")
        altatecClass.SetSVariable("crefopay_private_keyboni", "KB036")
    End Sub

    <Fact>
    Public Sub RefundTransactionSendsTheSignedRequestAndWritesTheResult()
        Credentials()
        Dim order = "T036-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using receiver As New CrefoPayReceiver()
            Dim home = NewHome(New Dictionary(Of String, String) From {
                {"CrefoPay_OrderID", order}, {"CrefoPay_CaptureID", "C1"}, {"CrefoPay_Amount", "500"}})
            PointAtReceiver(home, receiver.Url)

            RunFrmMain(home, "RefundTransaction")

            Dim request = Assert.Single(receiver.Received)
            Assert.EndsWith("/refund", request.Key)
            Dim f = request.Value
            Assert.Equal({"500", "C1", order, "Warenrückgabe"}, {f("amount"), f("captureID"), f("orderID"), f("refundDescription")})
            ' FrmMain loads the credit-check credentials first, and the refund goes out with them.
            Assert.Equal({"MB036", "SB036"}, {f("merchantID"), f("storeID")})
            Assert.Equal(Mac("KB036", "500C1MB036" & order & "WarenrückgabeSB036"), f("mac"))
            Assert.Equal("0", Setting(home, "CrefoPay_ResultCode"))
            Assert.Equal("Vorgang abgeschlossen.", Setting(home, "CrefoPay_ResultText"))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutCommandAPrivateCreditCheckIsRunAndItsResultWritten()
        Credentials()
        Using receiver As New CrefoPayReceiver() With {.Answer = "{""resultCode"":0,""allowedPaymentMethods"":[""BILL"",""DD""]}"}
            Dim home = NewHome(New Dictionary(Of String, String) From {
                {"CrefoPayBoni_Anrede", " frau "}, {"CrefoPayBoni_VName", "Erika"}, {"CrefoPayBoni_NName", "Muster"},
                {"CrefoPayBoni_Geburtstag", "1980-07-03"}, {"CrefoPayBoni_Str", "Teststr. 6"}, {"CrefoPayBoni_PLZ", "54321"},
                {"CrefoPayBoni_Ort", "Testhausen"}, {"CrefoPayBoni_Land", "DE"}, {"CrefoPayBoni_FB", "Firma"},
                {"CrefoPayBoni_EmailFB", "info@firma.example"}, {"CrefoPayBoni_PrivatJN", "1"}})
            PointAtReceiver(home, receiver.Url)

            RunFrmMain(home, "")

            Dim request = Assert.Single(receiver.Received)
            Assert.EndsWith("/createTransaction", request.Key)
            Dim f = request.Value
            Assert.Equal("PRIVATE", f("userType"))
            Assert.False(f.ContainsKey("companyData"))
            Assert.Contains("""salutation"":""F""", f("userData"))
            Assert.Contains("""dateOfBirth"":""1980-07-03""", f("userData"))
            Dim signed = String.Concat({"amount", "basketItems", "billingAddress", "context", "locale", "merchantID", "orderID", "storeID", "userData", "userID", "userType"}.Select(Function(k) f(k)))
            Assert.Equal(Mac("KB036", Text.RegularExpressions.Regex.Replace(signed, "\s+", "")), f("mac"))
            Assert.Equal("[""BILL"",""DD""]", Text.RegularExpressions.Regex.Replace(Setting(home, "CrefoPayBoni_Result"), "\s+", ""))
        End Using
    End Sub

    <Fact>
    Public Sub AMisspeltCommandSendsNothingAndLeavesTheResult()
        Using receiver As New CrefoPayReceiver()
            Dim home = NewHome(New Dictionary(Of String, String) From {
                {"CrefoPay_OrderID", "T036-1"}, {"CrefoPay_CaptureID", "C1"}, {"CrefoPay_Amount", "500"}, {"CrefoPay_ResultCode", "alt"}})
            PointAtReceiver(home, receiver.Url)

            RunFrmMain(home, "Refund")

            Assert.Empty(receiver.Received)
            Assert.Equal("alt", Setting(home, "CrefoPay_ResultCode"))
        End Using
    End Sub

    <Fact>
    Public Sub ARefundThatCannotReachCrefoPayLeavesNoEarlierResult()
        Credentials()
        Dim url As String
        Using receiver As New CrefoPayReceiver()
            url = receiver.Url
        End Using
        ' The result of an earlier refund that went through is still in the settings.
        Dim home = NewHome(New Dictionary(Of String, String) From {
            {"CrefoPay_OrderID", "T036-3"}, {"CrefoPay_CaptureID", "C1"}, {"CrefoPay_Amount", "500"},
            {"CrefoPay_ResultCode", "0"}, {"CrefoPay_ResultText", "Vorgang abgeschlossen."}})
        PointAtReceiver(home, url)

        RunFrmMain(home, "RefundTransaction")

        Assert.Equal("-1", Setting(home, "CrefoPay_ResultCode"))
        Assert.NotEqual("Vorgang abgeschlossen.", Setting(home, "CrefoPay_ResultText"))
    End Sub

    <Fact>
    Public Sub Form1AsksForTheMissingIds()
        Using receiver As New CrefoPayReceiver()
            CrefoPay.getTransactionStatusURI = receiver.Url & "getTransactionStatus"
            CrefoPay.getCaptureStatusURI = receiver.Url & "getCaptureStatus"
            altatecClass.gConsoleJN = True
            Dim console As New StringWriter()
            Dim before = System.Console.Out
            System.Console.SetOut(console)
            Try
                Using f As New CrefoPay_API.Form1()
                    f.Show()
                    Application.DoEvents()
                    Dim find = Function(name As String) f.Controls.Find(name, True)(0)
                    CType(find("btnstart"), Button).PerformClick()
                    Assert.Contains("Bitte Order ID angeben.", console.ToString())

                    CType(find("rb_capturestatus"), RadioButton).Checked = True
                    find("tbOrderID").Text = "T036-2"
                    CType(find("btnstart"), Button).PerformClick()
                    Assert.Contains("Bitte Order ID und Capture ID angeben.", console.ToString())
                End Using
            Finally
                System.Console.SetOut(before)
                altatecClass.gConsoleJN = False
            End Try
            Assert.Empty(receiver.Received)
        End Using
    End Sub
End Class
