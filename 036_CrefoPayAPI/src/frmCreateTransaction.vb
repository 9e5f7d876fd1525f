' Builds createTransaction requests for a payment sandbox, posts them as form fields and shows the
' reply in message boxes. Each request follows the same steps: serialize the basket, address and
' person (and, for business users, company) objects to JSON, join the field values into one MAC
' source string, compute the MAC with the shared macCalc and the private key, post all fields plus
' the MAC, then parse resultCode and allowedPaymentMethods. Two buttons send fixed sample data and
' one reads the form's text boxes. The user-type combo box decides which company fields are shown
' and sent. Two further buttons pass fixed data to CrefoPay.GetBonität and display its result.
Imports System.Net.Http
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports brinoFen

Public Class frmCreateTransaction
    ''' <summary>
    ''' Shared by every request handler; each one hands it the concatenated field values and
    ''' CrefoPay.PrivateKey and sends the returned string as the mac field.
    ''' </summary>
    Private macCalc As New MACCalculator

    ''' <summary>
    ''' Runs the designer setup before InitAltatec, so the controls exist before any other setup or
    ''' handler runs.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        altatecClass.InitAltatec(True)
    End Sub

    Private Sub FrmCreateTransaction_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Sends fixed sample data. It differs from btnSchlechteBoni_Click only in risk class 1, the person data
    ''' and userID 10000, and it ignores every text box on the form.
    ''' </summary>
    Private Sub btnGuteBoni_Click(sender As Object, e As EventArgs) Handles btnGuteBoni.Click
        ' Process-wide protocol setting, applied before the HTTPS request is built so the
        ' connection to the sandbox uses TLS 1.2.
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        Dim generator As New Random()
        ' A new random order ID per click keeps repeated clicks from reusing an order; the same
        ' string goes into the MAC source and the posted orderID.
        Dim orderID As String = generator.Next().ToString()

        Dim basketItemCount As Integer = 1
        Dim basketItemAmount As New BasketItemAmount With {
            .amount = CInt("25000")
        }
        Dim basketItemText As String = "Basket Item 1"
        Dim basketItemRiskClass As Integer = 1

        Dim basketitem1 As basketItems = New basketItems
        basketitem1.basketItemAmount = basketItemAmount
        basketitem1.basketItemCount = basketItemCount
        basketitem1.basketItemRiskClass = basketItemRiskClass
        basketitem1.basketItemText = basketItemText
        ' Wraps the single serialized item in brackets to form a one-element JSON array; this
        ' exact string is both hashed and posted, so it is built once and reused.
        Dim basketItems As String = "[" + JsonConvert.SerializeObject(basketitem1) + "]"

        Dim tmpBilling As New address
        tmpBilling.street = "Teststr. 6"
        tmpBilling.city = "Testhausen"
        tmpBilling.zip = "54321"
        tmpBilling.country = "DE"

        Dim tmppersonData As New person
        tmppersonData.salutation = "M"
        tmppersonData.name = "Mustermann"
        tmppersonData.surname = "Max"
        tmppersonData.email = "m.mustermann@firma.example"

        Dim billingAddress As String = JsonConvert.SerializeObject(tmpBilling)
        Dim userData As String = JsonConvert.SerializeObject(tmppersonData)

        ' Values are joined with no separators, in the same order as the posted keys below.
        ' Example: the string starts "25000[{...}]{...}ONLINEDE" and ends with userData followed
        ' by "10000PRIVATE", which is userID 10000 plus userType PRIVATE.
        Dim macsource As String = "25000" + basketItems + billingAddress + "ONLINE" + "DE" + CrefoPay.MerchantID + orderID + CrefoPay.StoreID + userData + "10000PRIVATE"

        Dim mac As String = macCalc.CalculateMac(macsource, CrefoPay.PrivateKey)

        ' Every value here except mac is part of the MAC source, so any change to a value or to
        ' the set of fields must also be made in macsource; mac itself is last and not hashed.
        Dim value As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", "25000"),
                New KeyValuePair(Of String, String)("basketItems", basketItems),
                New KeyValuePair(Of String, String)("billingAddress", billingAddress),
                New KeyValuePair(Of String, String)("context", "ONLINE"),
                New KeyValuePair(Of String, String)("locale", "DE"),
                New KeyValuePair(Of String, String)("merchantID", CrefoPay.MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", CrefoPay.StoreID),
                New KeyValuePair(Of String, String)("userData", userData),
                New KeyValuePair(Of String, String)("userID", "10000"),
                New KeyValuePair(Of String, String)("userType", "PRIVATE"),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        Dim request As New HttpRequestMessage(HttpMethod.Post, "https://sandbox.crefopay.de/2.0/createTransaction") With {
            .Content = value
        }
        ' A fresh client per click, disposed in the Finally below, with a 300 s timeout before
        ' SendAsync fails.
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }

        Dim response As HttpResponseMessage = Nothing
        Dim responseContent As String = ""

        ' A timeout or network error is shown by the Catch, and Finally releases the response and
        ' the client. .Result blocks the UI thread for up to the 300 s timeout.
        Try
            response = client.SendAsync(request).Result
            ' The body is read into a string before Finally disposes the response, so the parsing
            ' below never needs the response stream.
            responseContent = response.Content.ReadAsStringAsync().Result
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
            ' Return ends the handler after showing the error; the Finally still runs first and
            ' releases the response and client.
            Return
        Finally
            If (response IsNot Nothing) Then
                response.Dispose()
            End If
            client.Dispose()
        End Try

        Try
            Dim myJObject = DirectCast(JsonConvert.DeserializeObject(responseContent), JObject)
            ' resultCode is read as text; when it equals 0 the reply's payment methods are shown.
            Dim code As String = CStr(myJObject("resultCode"))

            ' A body that is not a JSON object throws above, and the Catch then shows the exception
            ' instead of the result code. A reply without allowedPaymentMethods gives Nothing here.
            Dim contentAllowedPays As String = myJObject("allowedPaymentMethods")?.ToString()

            If code = 0 Then
                MessageBox.Show(contentAllowedPays)
            End If

            ' Shown whatever the result code: the summary of the response kept from the first Try,
            ' then the raw reply body.
            MessageBox.Show(response.ToString())
            MessageBox.Show(responseContent)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Same request as btnGuteBoni_Click, but with risk class 2, another person and userID 123456. The
    ''' userID must appear both in the MAC source and in the posted list.
    ''' </summary>
    Private Sub btnSchlechteBoni_Click(sender As Object, e As EventArgs) Handles btnSchlechteBoni.Click
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        Dim generator As New Random()
        Dim orderID As String = generator.Next().ToString()

        Dim basketItemCount As Integer = 1
        Dim basketItemAmount As New BasketItemAmount With {
            .amount = CInt("25000")
        }
        Dim basketItemText As String = "Basket Item 1"
        ' Risk class 2 is the only basket difference from the good-rating sample.
        Dim basketItemRiskClass As Integer = 2

        Dim basketitem1 As basketItems = New basketItems
        basketitem1.basketItemAmount = basketItemAmount
        basketitem1.basketItemCount = basketItemCount
        basketitem1.basketItemRiskClass = basketItemRiskClass
        basketitem1.basketItemText = basketItemText
        Dim basketItems As String = "[" + JsonConvert.SerializeObject(basketitem1) + "]"

        Dim tmpBilling As New address
        tmpBilling.street = "Teststr. 6"
        tmpBilling.city = "Testhausen"
        tmpBilling.zip = "54321"
        tmpBilling.country = "DE"

        Dim tmppersonData As New person
        tmppersonData.salutation = "M"
        tmppersonData.name = "Benutzer"
        tmppersonData.surname = "Risiko"
        ' The fixed person differs from the other sample, while address, amount, context and
        ' locale are the same.
        tmppersonData.email = "negativ@firma.example"

        Dim billingAddress As String = JsonConvert.SerializeObject(tmpBilling)
        Dim userData As String = JsonConvert.SerializeObject(tmppersonData)

        ' Ends with "123456PRIVATE": userID 123456 followed by userType PRIVATE, matching the
        ' posted userID below.
        Dim macsource As String = "25000" + basketItems + billingAddress + "ONLINE" + "DE" + CrefoPay.MerchantID + orderID + CrefoPay.StoreID + userData + "123456PRIVATE"

        Dim mac As String = macCalc.CalculateMac(macsource, CrefoPay.PrivateKey)

        Dim value As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", "25000"),
                New KeyValuePair(Of String, String)("basketItems", basketItems),
                New KeyValuePair(Of String, String)("billingAddress", billingAddress),
                New KeyValuePair(Of String, String)("context", "ONLINE"),
                New KeyValuePair(Of String, String)("locale", "DE"),
                New KeyValuePair(Of String, String)("merchantID", CrefoPay.MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", CrefoPay.StoreID),
                New KeyValuePair(Of String, String)("userData", userData),
                New KeyValuePair(Of String, String)("userID", "123456"),
                New KeyValuePair(Of String, String)("userType", "PRIVATE"),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        ' requ, clie, resp and cont play the same roles as request, client, response and
        ' responseContent in btnGuteBoni_Click.
        Dim requ As New HttpRequestMessage(HttpMethod.Post, "https://sandbox.crefopay.de/2.0/createTransaction") With {
            .Content = value
        }
        Dim clie As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }

        Dim resp As HttpResponseMessage = Nothing
        Dim cont As String = ""

        Try
            resp = clie.SendAsync(requ).Result
            cont = resp.Content.ReadAsStringAsync().Result
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
            Return
        Finally
            If (resp IsNot Nothing) Then
                resp.Dispose()
            End If
            clie.Dispose()
        End Try

        Try
            Dim myJObject = DirectCast(JsonConvert.DeserializeObject(cont), JObject)
            Dim code As String = CStr(myJObject("resultCode"))

            Dim contentAllowedPays As String = myJObject("allowedPaymentMethods")?.ToString()

            ' Unlike BtnAbfrage_Click, a non-zero code shows no separate message; the summary and
            ' raw body below still appear.
            If code = 0 Then
                MessageBox.Show(contentAllowedPays)
            End If

            MessageBox.Show(resp.ToString())
            MessageBox.Show(cont)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Fills the order and user ID boxes that BtnAbfrage_Click later hashes and posts unchanged.
    ''' </summary>
    Private Sub btnGenIDs_Click(sender As Object, e As EventArgs) Handles btnGenIDs.Click
        Dim generator As New Random()
        ' Random.Next gives a non-negative integer, and the combo text is appended; for example
        ' 123456789 with PRIVATE gives "123456789_PRIVATE".
        txt_OrderID.Text = generator.Next().ToString + "_" + cb_userType.Text
        txt_UserID.Text = generator.Next().ToString + "_" + cb_userType.Text
    End Sub

    ''' <summary>
    ''' Sends the form's values instead of fixed data; the two branches differ only in whether
    ''' companyData is built, hashed and posted.
    ''' </summary>
    Private Sub BtnAbfrage_Click(sender As Object, e As EventArgs) Handles btnAbfrage.Click
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' Exact text match; any other text, including an empty box, takes the Else branch and
        ' sends no companyData.
        If cb_userType.Text = "BUSINESS" Then
            Dim tmpcompany As New company
            tmpcompany.companyName = txt_companyName.Text
            tmpcompany.email = txt_company_email.Text
            ' Built from the company boxes that Cb_userType_SelectedValueChanged shows only for
            ' BUSINESS.
            Dim companyData As String = JsonConvert.SerializeObject(tmpcompany)

            Dim basketItemCount As Integer = 1
            Dim basketItemAmount As New BasketItemAmount With {
                .amount = CInt(txt_amount.Text)
            }
            Dim basketItemText As String = "Basket Item 1"
            ' Both branches use a fixed risk class of 2, whatever is typed into the form.
            Dim basketItemRiskClass As Integer = 2

            Dim basketitem1 As basketItems = New basketItems
            basketitem1.basketItemAmount = basketItemAmount
            basketitem1.basketItemCount = basketItemCount
            basketitem1.basketItemRiskClass = basketItemRiskClass
            basketitem1.basketItemText = basketItemText
            Dim basketItems As String = "[" + JsonConvert.SerializeObject(basketitem1) + "]"

            Dim tmpBilling As New address
            tmpBilling.street = txt_Straße.Text
            tmpBilling.city = txt_Stadt.Text
            tmpBilling.zip = txt_PLZ.Text
            tmpBilling.country = txt_Land.Text

            Dim tmppersonData As New person
            tmppersonData.salutation = txt_Geschlecht.Text
            tmppersonData.name = txt_Nachname.Text
            tmppersonData.surname = txt_Vorname.Text
            ' Unlike the two sample handlers, date of birth is taken from the form and serialized
            ' into userData.
            tmppersonData.dateOfBirth = txt_dateOfBirth.Text
            tmppersonData.email = txt_Email.Text

            Dim billingAddress As String = JsonConvert.SerializeObject(tmpBilling)
            Dim userData As String = JsonConvert.SerializeObject(tmppersonData)

            ' companyData sits between billingAddress and context, the same place it has in the
            ' posted list; the text box values go in as typed, so the posted field must be the
            ' same text.
            Dim macsource As String = txt_amount.Text + basketItems + billingAddress + companyData + txt_Context.Text +
                txt_locale.Text + CrefoPay.MerchantID + txt_OrderID.Text + CrefoPay.StoreID + userData + txt_UserID.Text + cb_userType.Text

            Dim mac As String = macCalc.CalculateMac(macsource, CrefoPay.PrivateKey)

            ' Keys follow the MAC source order; adding or moving a field here without changing
            ' macsource gives a MAC that no longer covers the posted values.
            Dim value As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", txt_amount.Text),
                New KeyValuePair(Of String, String)("basketItems", basketItems),
                New KeyValuePair(Of String, String)("billingAddress", billingAddress),
                New KeyValuePair(Of String, String)("companyData", companyData),
                New KeyValuePair(Of String, String)("context", txt_Context.Text),
                New KeyValuePair(Of String, String)("locale", txt_locale.Text),
                New KeyValuePair(Of String, String)("merchantID", CrefoPay.MerchantID),
                New KeyValuePair(Of String, String)("orderID", txt_OrderID.Text),
                New KeyValuePair(Of String, String)("storeID", CrefoPay.StoreID),
                New KeyValuePair(Of String, String)("userData", userData),
                New KeyValuePair(Of String, String)("userID", txt_UserID.Text),
                New KeyValuePair(Of String, String)("userType", cb_userType.Text),
                New KeyValuePair(Of String, String)("mac", mac)
            })

            Dim request As New HttpRequestMessage(HttpMethod.Post, "https://sandbox.crefopay.de/2.0/createTransaction") With {
                .Content = value
            }
            Dim client As New HttpClient With {
                .Timeout = TimeSpan.FromSeconds(300)
            }

            Dim response As HttpResponseMessage = Nothing
            Dim responseContent As String = ""

            Try
                response = client.SendAsync(request).Result
                responseContent = response.Content.ReadAsStringAsync().Result
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                ' As in the sample handlers, a send failure ends the click after the Finally has
                ' released the response and client.
                Return
            Finally
                If (response IsNot Nothing) Then
                    response.Dispose()
                End If
                client.Dispose()
            End Try

            Try
                Dim myJObject = DirectCast(JsonConvert.DeserializeObject(responseContent), JObject)
                Dim code As String = CStr(myJObject("resultCode"))
                ' A reply without allowedPaymentMethods leaves contentAllowedPays as Nothing,
                ' so the Else below is still reached for an error code.
                Dim contentAllowedPays As String = myJObject("allowedPaymentMethods")?.ToString()

                ' Only a zero code shows the payment methods; any other code is shown with its
                ' value after the label.
                If code = 0 Then
                    MessageBox.Show(contentAllowedPays)
                Else
                    MessageBox.Show("Resultcode Fehler: " + code)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        Else
            ' Same steps as the BUSINESS branch, minus the company object.
            Dim basketItemCount As Integer = 1
            Dim basketItemAmount As New BasketItemAmount With {
            .amount = CInt(txt_amount.Text)
            }
            Dim basketItemText As String = "Basket Item 1"
            Dim basketItemRiskClass As Integer = 2
            Dim basketitem1 As basketItems = New basketItems
            basketitem1.basketItemAmount = basketItemAmount
            basketitem1.basketItemCount = basketItemCount
            basketitem1.basketItemRiskClass = basketItemRiskClass
            basketitem1.basketItemText = basketItemText
            Dim basketItems As String = "[" + JsonConvert.SerializeObject(basketitem1) + "]"


            Dim tmpBilling As New address
            tmpBilling.street = txt_Straße.Text
            tmpBilling.city = txt_Stadt.Text
            tmpBilling.zip = txt_PLZ.Text
            tmpBilling.country = txt_Land.Text
            Dim billingAddress As String = JsonConvert.SerializeObject(tmpBilling)


            Dim tmppersonData As New person
            tmppersonData.salutation = txt_Geschlecht.Text
            tmppersonData.name = txt_Nachname.Text
            tmppersonData.surname = txt_Vorname.Text
            tmppersonData.dateOfBirth = txt_dateOfBirth.Text
            tmppersonData.email = txt_Email.Text
            Dim userData As String = JsonConvert.SerializeObject(tmppersonData)

            ' Same order as the business source but without companyData, matching the posted list
            ' below, which also lacks it.
            Dim macsource As String = txt_amount.Text + basketItems + billingAddress + txt_Context.Text +
                txt_locale.Text + CrefoPay.MerchantID + txt_OrderID.Text + CrefoPay.StoreID + userData + txt_UserID.Text + cb_userType.Text

            Dim mac As String = macCalc.CalculateMac(macsource, CrefoPay.PrivateKey)

            Dim value As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", txt_amount.Text),
                New KeyValuePair(Of String, String)("basketItems", basketItems),
                New KeyValuePair(Of String, String)("billingAddress", billingAddress),
                New KeyValuePair(Of String, String)("context", txt_Context.Text),
                New KeyValuePair(Of String, String)("locale", txt_locale.Text),
                New KeyValuePair(Of String, String)("merchantID", CrefoPay.MerchantID),
                New KeyValuePair(Of String, String)("orderID", txt_OrderID.Text),
                New KeyValuePair(Of String, String)("storeID", CrefoPay.StoreID),
                New KeyValuePair(Of String, String)("userData", userData),
                New KeyValuePair(Of String, String)("userID", txt_UserID.Text),
                New KeyValuePair(Of String, String)("userType", cb_userType.Text),
                New KeyValuePair(Of String, String)("mac", mac)
            })

            Dim requ As New HttpRequestMessage(HttpMethod.Post, "https://sandbox.crefopay.de/2.0/createTransaction") With {
                .Content = value
            }
            Dim clie As New HttpClient With {
                .Timeout = TimeSpan.FromSeconds(300)
            }

            Dim resp As HttpResponseMessage = Nothing
            Dim cont As String = ""

            Try
                ' Blocks the UI thread until the reply arrives or the 300 s timeout passes, as in
                ' the other handlers.
                resp = clie.SendAsync(requ).Result
                cont = resp.Content.ReadAsStringAsync().Result
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                Return
            Finally
                If (resp IsNot Nothing) Then
                    resp.Dispose()
                End If
                clie.Dispose()
            End Try

            Try
                Dim myJObject = DirectCast(JsonConvert.DeserializeObject(cont), JObject)
                Dim code As String = CStr(myJObject("resultCode"))
                Dim contentAllowedPays As String = myJObject("allowedPaymentMethods")?.ToString()

                ' Same handling as the BUSINESS branch: payment methods for code 0, otherwise the
                ' error code.
                If code = 0 Then
                    MessageBox.Show(contentAllowedPays)
                Else
                    MessageBox.Show("Resultcode Fehler: " + code)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keeps the visible company fields in step with the BUSINESS check in BtnAbfrage_Click, so
    ''' those boxes are only shown when their values will be sent.
    ''' </summary>
    Private Sub Cb_userType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cb_userType.SelectedValueChanged
        If cb_userType.Text = "BUSINESS" Then
            lblcompanyName.Visible = True
            lblcompanyemail.Visible = True
            txt_companyName.Visible = True
            txt_company_email.Visible = True
        Else
            lblcompanyName.Visible = False
            lblcompanyemail.Visible = False
            txt_companyName.Visible = False
            txt_company_email.Visible = False
        End If
    End Sub

    Private Sub BtnGetBoni1_Click(sender As Object, e As EventArgs) Handles btnGetBoni1.Click
        ' Fixed person and address data with user type PRIVATE and the last two arguments empty;
        ' the returned value is shown as is.
        MessageBox.Show(CrefoPay.GetBonität("M", "Willy", "Testermann",
                                            "test@firma.example", "1990-12-31",
                                            "Beispielweg 1",
                                            "Musterstadt", "12345", "DE", "DE",
                                            "PRIVATE", "", ""))
    End Sub

    Private Sub BtnGetBoni2_Click(sender As Object, e As EventArgs) Handles btnGetBoni2.Click
        ' Same arguments as BtnGetBoni1_Click except user type BUSINESS and the last two
        ' arguments, which carry a company name and company email.
        MessageBox.Show(CrefoPay.GetBonität("M", "Willy", "Testermann",
                                            "test@firma.example", "1990-12-31",
                                            "Beispielweg 1",
                                            "Musterstadt", "12345", "DE", "DE",
                                            "BUSINESS", "Muster Dienstleistungen GmbH",
                                            "info@firma.example"
                                            ))
    End Sub
End Class
