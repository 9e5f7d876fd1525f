' Talks to the CrefoPay API 2.0 through signed form posts. It loads a merchant ID, store ID and
' private key through getSVariable, builds each request's fields, signs their concatenated values
' with MACCalculator's HMAC-SHA1, posts them and maps the JSON reply's resultCode and status to a
' return value and a German message. Every public method follows the same path: lazy credential
' load, TLS 1.2, MAC, blocking POST, parse. Credentials, endpoint addresses and the last raw reply
' live in shared fields, so all callers share one set, and GetBonität swaps in a second credential
' set before emptying MerchantID so the next payment call reloads the first. Option Compare Text
' makes every = and Select Case string comparison in this file case-insensitive.
Option Compare Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
''' <summary>
''' Every member is Shared, so the class is used without an instance and its fields hold a single
''' process-wide state.
''' </summary>
Public Class CrefoPay

    ''' <summary>
    ''' An empty value means the credentials are not loaded. The payment methods test only this
    ''' field before each call, so clearing it makes InitCrefopay reload MerchantID, StoreID and
    ''' PrivateKey together.
    ''' </summary>
    Public Shared MerchantID As String = ""
    Public Shared StoreID As String = ""
    ''' <summary>
    ''' Used only as the HMAC key in MACCalculator. It is never put into a form; only the MAC
    ''' derived from it travels in the mac field.
    ''' </summary>
    Public Shared PrivateKey As String = ""
    ''' <summary>
    ''' Holds the raw JSON reply between the POST and its parsing in the status, cancel, finish and
    ''' refund methods, which reset it to empty right after parsing. GetBonität uses a local string
    ''' instead.
    ''' </summary>
    Public Shared AnswerString As String = ""
    ''' <summary>
    ''' One calculator is shared by all requests; CalculateMac builds a new hash object on each
    ''' call, so it carries nothing from one request to the next.
    ''' </summary>
    Public Shared macCalc As MACCalculator = New MACCalculator()

    ''' <summary>
    ''' These six addresses are used until InitCrefopayURI rebuilds all of them from the configured
    ''' base address, which each init path does once its credential reads succeed.
    ''' </summary>
    Public Shared getTransactionStatusURI As String = "https://api.crefopay.de/2.0/getTransactionStatus"
    Public Shared getCaptureStatusURI As String = "https://api.crefopay.de/2.0/getCaptureStatus"
    Public Shared createTransactionURI As String = "https://api.crefopay.de/2.0/createTransaction"
    Public Shared cancelTransactionURI As String = "https://api.crefopay.de/2.0/cancel"
    Public Shared finishTransactionURI As String = "https://api.crefopay.de/2.0/finish"
    Public Shared refundTransactionURI As String = "https://api.crefopay.de/2.0/refund"

    ''' <summary>
    ''' Fills the payment credential set. An exception from any read is swallowed and leaves the
    ''' fields as they were, so MerchantID can stay empty and the next payment call tries the load
    ''' again.
    ''' </summary>
    Public Shared Sub InitCrefopay()
        Try
            MerchantID = altatecClass.getSVariable("crefopay_merchant_id", "CrefoPay Merchant ID", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            StoreID = altatecClass.getSVariable("crefopay_store_id", "CrefoPay Store ID", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            PrivateKey = altatecClass.getSVariable("crefopay_private_key", "CrefoPay Private Key", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            ' Runs after the credential reads, so an exception in any of them also skips
            ' rebuilding the addresses.
            InitCrefopayURI()
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' This overwrites the same shared fields that InitCrefopay fills. The other methods only
    ''' reload credentials while MerchantID is empty, so GetBonität empties it once its request is
    ''' signed, and the next call loads the payment credentials again.
    ''' </summary>
    Public Shared Sub InitCrefopayBoni()
        Try
            ' Reads the three values under keys with the boni suffix; the remaining getSVariable
            ' arguments match those in InitCrefopay.
            MerchantID = altatecClass.getSVariable("crefopay_merchant_idboni", "CrefoPay Merchant ID Bonität", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            StoreID = altatecClass.getSVariable("crefopay_store_idboni", "CrefoPay Store ID Bonität", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            PrivateKey = altatecClass.getSVariable("crefopay_private_keyboni", "CrefoPay Private Key Bonität", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            InitCrefopayURI()
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' The service's address comes from the system variable crefopay_api_url (CrefoPay's API 2.0 when unset).
    ''' </summary>
    Private Shared Sub InitCrefopayURI()
        Dim sBasis As String = altatecClass.getSVariable("crefopay_api_url", "CrefoPay API-Adresse", "https://api.crefopay.de/2.0/", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
        ' Appending a missing slash makes a base ending in "2.0" and one ending in "2.0/" give the
        ' same endpoints, e.g. "2.0" becomes "2.0/" and then "2.0/refund".
        If Not sBasis.EndsWith("/") Then sBasis &= "/"
        getTransactionStatusURI = sBasis & "getTransactionStatus"
        getCaptureStatusURI = sBasis & "getCaptureStatus"
        createTransactionURI = sBasis & "createTransaction"
        cancelTransactionURI = sBasis & "cancel"
        finishTransactionURI = sBasis & "finish"
        refundTransactionURI = sBasis & "refund"
    End Sub
    ''' <summary>
    ''' Queries the state of one order. On resultCode 0 it returns the service's transactionStatus
    ''' text and fills sMessages with a German explanation for the ten known states. Any other code
    ''' returns "-1" with an error text, and paymentReference is filled from additionalData when the
    ''' reply has it.
    ''' </summary>
    Public Shared Function GetTransactionStatus(orderID As String, ByRef sMessages As String, ByRef paymentReference As String) As String
        ' Lazy load that runs only while MerchantID is empty, including right after GetBonität has
        ' cleared it.
        If MerchantID = "" Then InitCrefopay()
        ' Assigns rather than adds the protocol flags, so the whole process is set to TLS 1.2
        ' before each request.
        ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' Values enter the MAC in the alphabetical order of their form field names (merchantID,
        ' orderID, storeID), the pattern every request here follows. For example, merchant M1,
        ' order 42 and store S1 sign the string "M142S1".
        Dim Data = MerchantID + orderID + StoreID
        Dim mac As String = macCalc.CalculateMac(Data, PrivateKey)
        Dim Request As FormUrlEncodedContent = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        Dim RequestMessage As New HttpRequestMessage(HttpMethod.Post, getTransactionStatusURI) With {.Content = Request}
        ' A new client with a 300-second timeout is made for each call, and there is no Catch
        ' around the send, so a timeout or network error reaches the caller as an exception.
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }
        Dim response As HttpResponseMessage = Nothing

        Try
            ' .Result blocks the calling thread until the reply arrives or the timeout expires.
            response = client.SendAsync(RequestMessage).Result
            AnswerString = response.Content.ReadAsStringAsync().Result
        Finally
            ' The Finally block disposes both objects on success and on failure; response is
            ' checked because SendAsync can throw before it is assigned.
            If response IsNot Nothing Then response.Dispose()
            client.Dispose()
        End Try

        ' The reply is read as one JSON object, and each field is pulled by name and turned into a
        ' String by Json.NET's token conversion.
        Dim json As JObject = CType(JsonConvert.DeserializeObject(AnswerString), JObject)
        ' Kept as text, but the checks below compare it with numbers, so "0" matches 0 and "2004"
        ' matches 2004.
        Dim resultCode As String = json("resultCode")
        Dim transactionStatus As String = json("transactionStatus")
        Try
            ' When additionalData is absent, json("additionalData") is Nothing and this call
            ' throws. The empty Catch then keeps paymentReference as the caller passed it and
            ' skips the log line.
            paymentReference = json("additionalData").SelectToken("paymentReference")
            altatecClass.altatecWriteLine("paymentReference:" + paymentReference + " | orderID: " + orderID, "gruen", 0, True, CStr(0), "", "", "CrefoPay", False, True, False, "", "", 0L)
        Catch ex As Exception

        End Try
        ' Cleared once parsed, so the shared field does not carry this reply into the next call.
        AnswerString = ""
        If resultCode = 0 Then
            ' Matched case-insensitively because of Option Compare Text. A status outside this
            ' list leaves sMessages unchanged but is still returned below.
            Select Case transactionStatus
                Case "NEW"
                    sMessages = "Interner Status. Beedeutet, daß eine Transaktion im CrefoPay System angelegt wurde, nachdem der Shop alle relevanten Daten wie Kunden- und Warenkorbdaten übergeben hat."
                Case "ACKNOWLEDGEPENDING"
                    sMessages = "Interner Status. Der Kunde hat den Kauf bestätigt und CrefoPay führt, wenn notwendig, einen Callback auf das Händlersystem durch. Wenn dieser fehlschlägt, kann die Transaktion in diesem Status stecken bleiben und wechselt nach Ablauf des Warenkrobs in den Status Expired."
                Case "CIAPENDING"
                    sMessages = "Die Transaktion wurde erfolgreich angelegt und das CrefoPay System wartet auf den Geldeingang des Kunden. In der Regel Fall bei Vorkasse und PayPal mit IPN."
                Case "MERCHANTPENDING"
                    sMessages = "Die Transaktion war erfolgreich und das CrefoPay System wartet darauf, dass eine Buchung auf die Transaktion vom Händler erfolgt, sobald die Ware verschickt wird oder auch unmittelbar nach erfolgreichem Checkout Prozess."
                Case "CANCELLED"
                    sMessages = "Die Transaktion wurde vom Shop oder ERP System storniert."
                Case "INPROGRESS"
                    sMessages = "INPROGRESS"
                Case "FRAUDPENDING"
                    sMessages = "Dieser Status bedeutet, dass eine Transaktion betrugsauffällig erscheint und durch die Risikoabteilung manuell geprüft werden muss."
                Case "FRAUDCANCELLED"
                    sMessages = "Die Transaktion wurde nach Prüfung auf Betrugsverdacht storniert."
                Case "EXPIRED"
                    sMessages = "Die Transaktion wurde vom Kunden nicht innerhalb der Gültigkeitsdauer des Warenkorbes abgeschlossen."
                Case "DONE"
                    sMessages = "Die Transaktion wurde abgeschlossen. Eine Transaktion wechselt In diesen Status, wenn sämtliche Buchungen von ihr den Status 'Paid' haben."
            End Select
        Else
            ' Every non-zero code returns "-1", and 2004 only changes the message; e.g. resultCode
            ' "2004" yields the unknown-order text and "-1".
            If resultCode = 2004 Then
                sMessages = "Fehler: Order Nummer existiert nicht."
                Return "-1"
            Else
                sMessages = "Resultcode Fehler: " + resultCode
                Return "-1"
            End If
        End If

        Return transactionStatus
    End Function
    ''' <summary>
    ''' Follows the same path as GetTransactionStatus for one capture of an order. It returns
    ''' captureStatus on resultCode 0, with German text for seven known states. Codes 2004 and 2019
    ''' get their own messages, and every non-zero code returns "-1".
    ''' </summary>
    Public Shared Function GetCaptureStatus(orderID As String, captureID As String, ByRef sMessages As String) As String
        If MerchantID = "" Then InitCrefopay()
        ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' The MAC order is captureID, merchantID, orderID, storeID, alphabetical by field name,
        ' matching the form below.
        Dim Data = captureID + MerchantID + orderID + StoreID
        Dim mac As String = macCalc.CalculateMac(Data, PrivateKey)
        Dim Request As FormUrlEncodedContent = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("captureID", captureID),
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        Dim RequestMessage As New HttpRequestMessage(HttpMethod.Post, getCaptureStatusURI) With {.Content = Request}
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }
        Dim response As HttpResponseMessage = Nothing

        Try
            response = client.SendAsync(RequestMessage).Result
            AnswerString = response.Content.ReadAsStringAsync().Result
        Finally
            If response IsNot Nothing Then response.Dispose()
            client.Dispose()
        End Try

        Dim json As JObject = CType(JsonConvert.DeserializeObject(AnswerString), JObject)
        Dim resultCode As String = json("resultCode")
        Dim captureStatus As String = json("captureStatus")
        AnswerString = ""
        If resultCode = 0 Then
            ' Unknown capture states leave sMessages as the caller passed it while the status
            ' itself is still returned.
            Select Case captureStatus
                Case "PAID"
                    sMessages = "Buchung bzw. Teilbuchung, die bezahlt ist. Alternativ kann der Forderungsbetrag / offene Betrag bei Kauf auf Rechnung oder Lastschrift per Gutschrift auf 0 reduziert werden, um die Buchung in diesen Status zu versetzen."
                Case "PAYPENDING"
                    sMessages = "Buchung bzw. Teilbuchung, bei der die Zahlung noch offen ist."
                Case "PAYMENTFAILED"
                    sMessages = "Buchung bzw. Teilbuchung, bei der die Zahlung fehlgeschlagen ist."
                Case "CHARGEBACK"
                    sMessages = "Buchung bzw. Teilbuchung, zu der eine Rückbuchung erfolgt ist."
                Case "INDUNNING"
                    sMessages = "Dieser Status ist nur relevant, wenn der Service 'Mahnwesen und Inkasso' für den Shop aktiviert ist. Kunde vom betroffenen Auftrag befindet sich im Mahnprozess."
                Case "IN_COLLECTION"
                    sMessages = "Dieser Status ist nur relevant, wenn der Service 'Mahnwesen und Inkasso' für den Shop aktiviert ist. Kunde vom betroffenen Auftrag befindet sich im Inkassoprozess."
                Case "CLEARED"
                    sMessages = "Buchung bzw. Teilbuchung, zu der ein realer Geldeingang verbucht werden konnte und die nun gegenüber dem Shop abgerechnet wurde. Alle Buchungen in diesem Status sind in den sogenannten clearing.csv (Abrechnungsdaten) enthalten."
            End Select

        Else
            ' 2019 is checked only here, since this is the one query that carries a captureID.
            If resultCode = 2004 Then
                sMessages = "Fehler: Order Nummer existiert nicht."
                Return "-1"
            ElseIf resultCode = 2019 Then
                sMessages = "Fehler: Capture ID unbekannt."
                Return "-1"
            Else
                sMessages = "Resultcode Fehler: " + resultCode
                Return "-1"
            End If
        End If
        Return captureStatus
    End Function

    ''' <summary>
    ''' Runs a credit check as a createTransaction request with a fixed 25000-cent basket under the
    ''' separate boni credentials. It returns the reply's allowedPaymentMethods as JSON text on
    ''' resultCode 0, "Fehlercode: " plus the code on any other code, and "-1" when reading the
    ''' reply fields fails.
    ''' </summary>
    Public Shared Function GetBonität(geschlecht As String, vorname As String, nachname As String, email As String, gebdatum As String, strasse As String, stadt As String, plz As String, land As String, locale As String, userType As String, Optional firmenname As String = "", Optional firmenemail As String = "") As String
        ' Called unconditionally, unlike the lazy loads elsewhere, because the payment set may
        ' already be in the shared fields.
        InitCrefopayBoni()

        ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim rnd = New Random
        ' orderID and userID are each a nonnegative random Int32, an underscore and userType; e.g.
        ' 81234 with PRIVATE gives "81234_PRIVATE".
        Dim orderID As String = rnd.Next() & "_" & userType
        Dim userID As String = rnd.Next() & "_" & userType
        Dim context As String = "ONLINE"
        ' This is 250.00 in cents. It stays text because the same string goes into the MAC and the
        ' form, and CInt turns it into 25000 for the basket JSON.
        Dim amount As String = "25000" 'Wert in Cent

        Dim companyData As String
        Dim basketItems As String
        Dim billingAddress As String
        Dim userData As String
        Dim allFields As String
        Dim mac As String
        Dim Request As FormUrlEncodedContent

        ' The business branch needs userType BUSINESS, compared case-insensitively, plus both a
        ' company name and a company email. A BUSINESS request missing either falls to the Else
        ' branch and is sent without companyData and with risk class 1.
        If userType = "BUSINESS" And firmenname <> "" And firmenemail <> "" Then
            companyData = JsonConvert.SerializeObject(New company() With {
                .companyName = firmenname,
                .email = firmenemail
            })

            Dim basketItem0 As New BasketItemAmount() With {
                .amount = CInt(amount)
            }
            ' Risk class 2 here versus 1 in the other branch is the only basket difference between
            ' the two branches.
            Dim basketItem As New basketItems() With {
                .basketItemAmount = basketItem0,
                .basketItemCount = 1,
                .basketItemText = "Basket Item 1",
                .basketItemRiskClass = 2
            }
            ' basketItems is sent as a JSON array, so the single serialized item is wrapped by
            ' hand, giving text such as [{"basketItemText":"Basket Item 1",...}].
            basketItems = "[" & JsonConvert.SerializeObject(basketItem) & "]"

            billingAddress = JsonConvert.SerializeObject(New address() With {
                .street = strasse,
                .city = stadt,
                .zip = plz,
                .country = land
            })
            userData = JsonConvert.SerializeObject(New person() With {
                .salutation = geschlecht,
                .name = nachname,
                .surname = vorname,
                .dateOfBirth = gebdatum,
                .email = email
            })
            ' The MAC covers the exact JSON strings that are sent, in alphabetical field order
            ' with companyData between billingAddress and context. MACCalculator strips whitespace
            ' before hashing, so a street "Main Street 1" is signed as "MainStreet1" while the
            ' form keeps the space.
            allFields = amount + basketItems + billingAddress + companyData + context + locale + MerchantID + orderID + StoreID + userData + userID + userType
            mac = macCalc.CalculateMac(allFields, PrivateKey)

            Request = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", amount),
                New KeyValuePair(Of String, String)("basketItems", basketItems),
                New KeyValuePair(Of String, String)("billingAddress", billingAddress),
                New KeyValuePair(Of String, String)("companyData", companyData),
                New KeyValuePair(Of String, String)("context", context),
                New KeyValuePair(Of String, String)("locale", locale),
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("userData", userData),
                New KeyValuePair(Of String, String)("userID", userID),
                New KeyValuePair(Of String, String)("userType", userType),
                New KeyValuePair(Of String, String)("mac", mac)
            })
        Else
            Dim basketItem0 As New BasketItemAmount() With {
                .amount = CInt(amount)
            }
            Dim basketItem As New basketItems() With {
                .basketItemAmount = basketItem0,
                .basketItemCount = 1,
                .basketItemText = "Basket Item 1",
                .basketItemRiskClass = 1
            }
            basketItems = "[" & JsonConvert.SerializeObject(basketItem) & "]"
            billingAddress = JsonConvert.SerializeObject(New address() With {
                .street = strasse,
                .city = stadt,
                .zip = plz,
                .country = land
            })
            userData = JsonConvert.SerializeObject(New person() With {
                .salutation = geschlecht,
                .name = nachname,
                .surname = vorname,
                .dateOfBirth = gebdatum,
                .email = email
            })
            ' Same order as in the business branch minus companyData, matching the form below,
            ' which also has no companyData field.
            allFields = amount + basketItems + billingAddress + context + locale + MerchantID + orderID + StoreID + userData + userID + userType
            mac = macCalc.CalculateMac(allFields, PrivateKey)


            Request = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", amount),
                New KeyValuePair(Of String, String)("basketItems", basketItems),
                New KeyValuePair(Of String, String)("billingAddress", billingAddress),
                New KeyValuePair(Of String, String)("context", context),
                New KeyValuePair(Of String, String)("locale", locale),
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("userData", userData),
                New KeyValuePair(Of String, String)("userID", userID),
                New KeyValuePair(Of String, String)("userType", userType),
                New KeyValuePair(Of String, String)("mac", mac)
            })
        End If
        ' The credit-check set must not sign the later status, cancel, finish or refund calls.
        MerchantID = ""

        ' createTransactionURI was just rebuilt by InitCrefopayBoni from the same configured base
        ' address as the payment endpoints.
        Dim RequestMessage As New HttpRequestMessage(HttpMethod.Post, createTransactionURI) With {.Content = Request}
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }
        Dim response As HttpResponseMessage = Nothing
        ' A local string is used here instead of the shared AnswerString.
        Dim sResult As String = ""
        Try
            response = client.SendAsync(RequestMessage).Result
            sResult = response.Content.ReadAsStringAsync().Result
        Finally
            If response IsNot Nothing Then response.Dispose()
            client.Dispose()
        End Try

        ' Parsing sits outside the Try, so a reply that is not a JSON object raises to the caller;
        ' only field reading and the comparison below fall back to "-1".
        Dim json As JObject = CType(JsonConvert.DeserializeObject(sResult), JObject)
        Try
            Dim resultCode As String = json("resultCode")
            ' A reply without allowedPaymentMethods (as an error reply) leaves it Nothing, so the
            ' error code is still returned.
            Dim allowedPaymentMethods As String = json("allowedPaymentMethods")?.ToString
            ' The code text is compared with 0 as a number: "0" returns the payment methods and
            ' "2004" returns "Fehlercode: 2004".
            If resultCode = 0 Then
                Return allowedPaymentMethods
            Else
                Return "Fehlercode: " + resultCode
            End If
        Catch
            Return "-1"
        End Try
    End Function

    ''' <summary>
    ''' Cancels an order using the same signed merchantID, orderID and storeID triple as the status
    ''' query. It returns the resultCode text "0" on success. Codes 2002 and 2004 get specific
    ''' messages and other failures a generic one, all returning "-1".
    ''' </summary>
    Public Shared Function CancelTransaction(orderID As String, ByRef sMessages As String) As String
        If MerchantID = "" Then InitCrefopay()
        ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        Dim Data = MerchantID + orderID + StoreID
        Dim mac As String = macCalc.CalculateMac(Data, PrivateKey)
        Dim Request As FormUrlEncodedContent = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        Dim RequestMessage As New HttpRequestMessage(HttpMethod.Post, cancelTransactionURI) With {.Content = Request}
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }
        Dim response As HttpResponseMessage = Nothing

        Try
            response = client.SendAsync(RequestMessage).Result
            AnswerString = response.Content.ReadAsStringAsync().Result
        Finally
            If response IsNot Nothing Then response.Dispose()
            client.Dispose()
        End Try

        Dim json As JObject = CType(JsonConvert.DeserializeObject(AnswerString), JObject)
        Dim resultCode As String = json("resultCode")
        AnswerString = ""
        ' Success returns resultCode itself, so callers see "0" here and "-1" on every error path.
        If resultCode = 0 Then
            sMessages = "Vorgang abgeschlossen."
        Else
            If resultCode = 2002 Then
                sMessages = "Methodenaufruf ist in diesem Transaktionszustand nicht zulässig."
                Return "-1"
            Else
                If resultCode = 2004 Then
                    sMessages = "Fehler: Order Nummer existiert nicht."
                    Return "-1"
                Else
                    sMessages = "Resultcode Fehler: " + resultCode
                    Return "-1"
                End If
            End If
        End If

        Return resultCode
    End Function
    ''' <summary>
    ''' Identical to CancelTransaction except for the endpoint, so both report 2002 when the service
    ''' refuses the call in the order's current state.
    ''' </summary>
    Public Shared Function FinishTransaction(orderID As String, ByRef sMessages As String) As String
        If MerchantID = "" Then InitCrefopay()
        ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' The same three-value MAC as the cancel and status calls: merchantID, orderID, storeID.
        Dim Data = MerchantID + orderID + StoreID
        Dim mac As String = macCalc.CalculateMac(Data, PrivateKey)
        Dim Request As FormUrlEncodedContent = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        Dim RequestMessage As New HttpRequestMessage(HttpMethod.Post, finishTransactionURI) With {.Content = Request}
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }
        Dim response As HttpResponseMessage = Nothing

        Try
            response = client.SendAsync(RequestMessage).Result
            AnswerString = response.Content.ReadAsStringAsync().Result
        Finally
            If response IsNot Nothing Then response.Dispose()
            client.Dispose()
        End Try

        Dim json As JObject = CType(JsonConvert.DeserializeObject(AnswerString), JObject)
        Dim resultCode As String = json("resultCode")
        AnswerString = ""
        If resultCode = 0 Then
            sMessages = "Vorgang abgeschlossen."
        Else
            If resultCode = 2002 Then
                sMessages = "Methodenaufruf ist in diesem Transaktionszustand nicht zulässig."
                Return "-1"
            Else
                If resultCode = 2004 Then
                    sMessages = "Fehler: Order Nummer existiert nicht."
                    Return "-1"
                Else
                    sMessages = "Resultcode Fehler: " + resultCode
                    Return "-1"
                End If
            End If
        End If

        Return resultCode
    End Function
    ''' <summary>
    ''' Refunds an amount against one capture with a fixed reason text. amount is passed through
    ''' unparsed, so the same text goes into both the MAC and the form, and code 2030 gets its own
    ''' message in addition to 2002 and 2004.
    ''' </summary>
    Public Shared Function RefundTransaction(orderID As String, captureID As String, amount As String, ByRef sMessages As String) As String
        If MerchantID = "" Then InitCrefopay()
        ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' Alphabetical field order again: amount, captureID, merchantID, orderID,
        ' refundDescription, storeID. The description "Warenrückgabe" appears as literal text here
        ' and in the form, so changing it means changing both places.
        Dim Data = amount + captureID + MerchantID + orderID + "Warenrückgabe" + StoreID
        Dim mac As String = macCalc.CalculateMac(Data, PrivateKey)
        Dim Request As FormUrlEncodedContent = New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("amount", amount),
                New KeyValuePair(Of String, String)("captureID", captureID),
                New KeyValuePair(Of String, String)("merchantID", MerchantID),
                New KeyValuePair(Of String, String)("orderID", orderID),
                New KeyValuePair(Of String, String)("refundDescription", "Warenrückgabe"),
                New KeyValuePair(Of String, String)("storeID", StoreID),
                New KeyValuePair(Of String, String)("mac", mac)
            })

        Dim RequestMessage As New HttpRequestMessage(HttpMethod.Post, refundTransactionURI) With {.Content = Request}
        Dim client As New HttpClient With {
            .Timeout = TimeSpan.FromSeconds(300)
        }
        Dim response As HttpResponseMessage = Nothing

        Try
            response = client.SendAsync(RequestMessage).Result
            AnswerString = response.Content.ReadAsStringAsync().Result
        Finally
            If response IsNot Nothing Then response.Dispose()
            client.Dispose()
        End Try

        Dim json As JObject = CType(JsonConvert.DeserializeObject(AnswerString), JObject)
        Dim resultCode As String = json("resultCode")
        AnswerString = ""
        ' As in the cancel and finish calls, success returns "0" and leaves the German
        ' confirmation in sMessages.
        If resultCode = 0 Then
            sMessages = "Vorgang abgeschlossen."
        Else
            If resultCode = 2002 Then
                sMessages = "Methodenaufruf ist in diesem Transaktionszustand nicht zulässig."
                Return "-1"
            Else
                If resultCode = 2004 Then
                    sMessages = "Fehler: Order Nummer existiert nicht."
                    Return "-1"
                Else
                    If resultCode = 2030 Then
                        sMessages = "Capture ist in diesem Transaktionszustand nicht erlaubt."
                        Return "-1"
                    Else
                        sMessages = "Resultcode Fehler: " + resultCode
                        Return "-1"
                    End If
                End If
            End If
        End If

        Return resultCode
    End Function
End Class

''' <summary>
''' Produces the request signature: HMAC-SHA1 over the UTF-8 bytes of the whitespace-stripped input,
''' keyed with the UTF-8 bytes of the private key, returned as lowercase hex.
''' </summary>
Public Class MACCalculator

    ' Hier wird die Hash-Codierung festgelegt
    ' Mögliche Werte: System.Text.Encoding.Default, System.Text.Encoding.UTF8
    Private Shared hashEncoding As System.Text.Encoding = System.Text.Encoding.UTF8

    ' Gibt den HMac unter Nutzung des angegebenen HashAlgorithms im Lowercase-Hex-Format zurück 
    Private Function HMac(ByVal macString As String, ByVal hashAlgorithm As HashAlgorithm) As String

        ' Whitespace aus String entfernen
        macString = Regex.Replace(macString, "\s+", String.Empty)

        ' Hash ausrechnen
        Dim hash As Byte() = hashAlgorithm.ComputeHash(hashEncoding.GetBytes(macString))

        ' Zahlendarstellung in Hex umwandeln und Lowercase formattieren
        Return BitConverter.ToString(hash).Replace("-", "").ToLower()

    End Function

    ' Calculates the MAC of the String "input" with the key "key"
    Public Function CalculateMac(input As String, privateKey As String) As String
        ' A fresh HMACSHA1 is made on each call. Its 20-byte result becomes 40 hex characters;
        ' e.g. bytes AB 0F become "AB-0F" from BitConverter and then "ab0f" after removing the
        ' dashes and lowercasing.
        Dim hashObject As HashAlgorithm = New HMACSHA1(hashEncoding.GetBytes(privateKey))
        ' Whitespace is removed inside HMac, so callers pass the same strings they put in the form
        ' and only the signed copy loses its spaces.
        Return HMac(input, hashObject)
    End Function

End Class

''' <summary>
''' Serialized as {"amount":n} inside a basket item, with n in cents as set by GetBonität. The
''' property name becomes the JSON key as written, so renaming it changes both the request and its
''' MAC input.
''' </summary>
Public Class BasketItemAmount
    Private _amount As Integer
    Public Property amount() As Integer
        Get
            Return _amount
        End Get
        Set(ByVal value As Integer)
            _amount = value
        End Set
    End Property
End Class

''' <summary>
''' One basket entry serialized by GetBonität. Json.NET writes these properties under their own
''' names, so their names and casing are part of both the request and the signed string.
''' </summary>
Public Class basketItems
    Private _basketItemText As String
    Public Property basketItemText() As String
        Get
            Return _basketItemText
        End Get
        Set(ByVal value As String)
            _basketItemText = value
        End Set
    End Property
    Private _basketItemCount As Integer
    ''' <summary>
    ''' GetBonität always sets this to 1, so the basket holds one item worth the whole 25000 cents.
    ''' </summary>
    Public Property basketItemCount() As Integer
        Get
            Return _basketItemCount
        End Get
        Set(ByVal value As Integer)
            _basketItemCount = value
        End Set
    End Property
    Private _basketItemAmount As BasketItemAmount
    ''' <summary>
    ''' Holds the nested amount object, which makes the JSON for this item contain an inner object
    ''' rather than a plain number.
    ''' </summary>
    Public Property basketItemAmount() As BasketItemAmount
        Get
            Return _basketItemAmount
        End Get
        Set(ByVal value As BasketItemAmount)
            _basketItemAmount = value
        End Set
    End Property
    Private _basketItemRiskClass As Integer
    ''' <summary>
    ''' Set to 2 when company data is sent and to 1 otherwise by GetBonität; no other value is
    ''' assigned in the code shown.
    ''' </summary>
    Public Property basketItemRiskClass() As Integer
        Get
            Return _basketItemRiskClass
        End Get
        Set(ByVal value As Integer)
            _basketItemRiskClass = value
        End Set
    End Property
End Class
