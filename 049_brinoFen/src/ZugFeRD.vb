' Builds a ZUGFeRD BASIC invoice with the Konik Java library, running under IKVM, and embeds it in
' an existing PDF. StartZugFeRD reads the document header data, then CreateInvoice builds the
' header, parties, delivery and totals, and GetPositionen adds the line items. attachInvoiceToPdf
' then writes the target file. Each step logs errors through WriteErrLog and reports failure as
' False or Nothing instead of throwing. Option Compare Text makes the = string comparisons below
' ignore case.
Option Compare Text
Imports io.konik.zugferd.entity.trade.item
Imports io.konik.zugferd.unqualified
Imports io.konik.zugferd.entity
Imports io.konik.zugferd.unece.codes
Imports io.konik.zugferd.entity.trade
Imports io.konik.zugferd
Imports java.io

''' <summary>
''' All members are Shared and hold no state between calls. The invoice object is the only thing
''' passed from step to step.
''' </summary>
Public Class ZugFeRD



    ''' <summary>
    ''' Returns True only when the document was found, the invoice was built and the PDF was
    ''' written. Quelle is the source PDF, Ziel is the output path, WAS names the document kind and
    ''' ID identifies the record.
    ''' </summary>
    Public Shared Function StartZugFeRD(ID As String, WAS As String, Quelle As String, Ziel As String) As Boolean

        Dim bErfolg As Boolean = True

        Try

            Dim zInvoice As Invoice = Nothing

            ' Makes the assembly holding ObjectFactory visible to IKVM's boot class loader, so
            ' Java code can find those classes by name.
            ikvm.runtime.Startup.addBootClassPathAssembly(GetType(ObjectFactory).Assembly)

            Dim sBelegart As String = ""
            Dim sDatum As String = ""

            Dim sBelegNummer As String = ""

            Dim sALTATECNr As String = ""

            Dim sMandant As String = ""

            Dim sWaehrung As String = ""
            Dim sMwSt As String = ""

            Dim sUstIDNrKunde As String = ""

            Dim sNettowert As String = ""
            Dim sBruttowert As String = ""


            ' Every string starts empty, and this lookup has to fill them. An empty Belegart
            ' afterwards is treated as document not found.
            getBelegInformationen(ID, WAS, sBelegart, sALTATECNr, sBelegNummer, sDatum, sMandant, sWaehrung, sMwSt, sUstIDNrKunde, sNettowert, sBruttowert)

            If sBelegart.Trim = "" Then
                bErfolg = False
                Return bErfolg
            End If

            zInvoice = CreateInvoice(WAS, sBelegart, sBelegNummer, ID, sALTATECNr, sDatum, sMandant, sWaehrung, sMwSt, sUstIDNrKunde, sNettowert, sBruttowert)

            If zInvoice Is Nothing Then
                bErfolg = False
                Return bErfolg
            End If

            bErfolg = attachInvoiceToPdf(zInvoice, Quelle, Ziel)


        Catch ex As Exception
            bErfolg = False
            WriteErrLog(ex, "ZugFeRD", "StartZugFeRD")
        End Try

        Return bErfolg
    End Function

    ''' <summary>
    ''' Falls back to Germany when the code is not recognised or the lookup throws. For example, an
    ''' unknown code yields DE instead of an error.
    ''' </summary>
    Public Shared Function getCountryCode(sLand As String) As com.neovisionaries.i18n.CountryCode
        Dim zCountryCode As com.neovisionaries.i18n.CountryCode = com.neovisionaries.i18n.CountryCode.DE
        Try
            Dim zGefunden As com.neovisionaries.i18n.CountryCode = com.neovisionaries.i18n.CountryCode.getByCode(sLand)
            If zGefunden IsNot Nothing Then
                zCountryCode = zGefunden
            End If
        Catch exHundN As Exception
            WriteErrLog(exHundN, "ZugFeRD", "getCountryCode, sLand=" & sLand)
        End Try

        Return zCountryCode

    End Function

    ''' <summary>
    ''' sIAuftragsnummer is the ID passed to StartZugFeRD. The result is Nothing when any
    ''' failure occurs.
    ''' </summary>
    Public Shared Function CreateInvoice(WAS As String,
                                         sBelegart As String,
                                         sBelegNummer As String,
                                         sIAuftragsnummer As String,
                                         sALTATECNr As String,
                                         sDatum As String,
                                         sMandant As String,
                                         sWaehrung As String,
                                         sMwSt As String,
                                         sUstIDNrKunde As String,
                                         sNettowert As String,
                                         sBruttowert As String)
        ' The locals form three groups. The s prefix holds seller (Mandant) data, sK holds the
        ' customer's data and sKI holds the ship-to data from the order supplement.
        Dim sFirma As String = ""
        Dim sVorname As String = ""
        Dim sStrasse As String = ""
        Dim sLand As String = ""
        Dim sPLZ As String = ""
        Dim sOrt As String = ""
        Dim sBankName As String = ""
        Dim sIBAN As String = ""
        Dim sBIC As String = ""
        Dim sUSTID As String = ""


        Dim sKFirma As String = ""
        Dim sKVorname As String = ""
        Dim sKNachname As String = ""
        Dim sKStrasse As String = ""
        Dim sKLand As String = ""
        Dim sKPLZ As String = ""
        Dim sKOrt As String = ""
        Dim sKBankName As String = ""
        Dim sKIBAN As String = ""
        Dim sKBIC As String = ""
        Dim sKUSTID As String = ""

        Dim sKIFirma As String = ""
        Dim sKIVorname As String = ""
        Dim sKINachname As String = ""
        Dim sKIStrasse As String = ""
        Dim sKILand As String = ""
        Dim sKIPLZ As String = ""
        Dim sKIOrt As String = ""


        Dim zInvoice As Invoice = Nothing

        Try

            Dim today As ZfDate = New ZfDateDay()

            ' Delivery date one month after today, kept at month precision. An invoice issued in
            ' March carries April as its delivery period.
            Dim mGrenzueberg As ZfDate = New ZfDateMonth(org.apache.commons.lang3.time.DateUtils.addMonths(today, 1))

            ' The BASIC level is used for the whole invoice.
            zInvoice = New Invoice(io.konik.zugferd.profile.ConformanceLevel.BASIC)
            ' Document code 380 is the UNTDID code for a commercial invoice. The invoice number
            ' comes from Belegnummer and the header name from Belegart.
            zInvoice.setHeader(New Header().setInvoiceNumber(sBelegNummer).setCode(DocumentCode._380).setIssued(today).addNote(New Note() {New Note("altatec, powered by www.vendor.example")}).setName(sBelegart))

            Dim sInterneAuftragsnummer As String = ""

            ' Fills the internal order number and the ship-to fields. The ship-to fields feed only
            ' the ShipTo party below.
            getAuftragZusatz(sIAuftragsnummer, sInterneAuftragsnummer, sKIFirma, sKIVorname, sKINachname, sKIStrasse, sKIPLZ, sKIOrt, sKILand)

            ' A numeric internal order number replaces sALTATECNr, which is the key for the customer
            ' lookup below.
            If IsNumeric(sInterneAuftragsnummer) Then
                sALTATECNr = sInterneAuftragsnummer
            End If

            getMandantAddress(sMandant, sFirma, sVorname, sStrasse, sLand, sPLZ, sOrt, sIBAN, sBIC, sUSTID, sBankName)
            getKundeAddress(sALTATECNr, sKFirma, sKVorname, sKNachname, sKStrasse, sKLand, sKPLZ, sKOrt, sKIBAN, sKBIC, sKUSTID, sKBankName)

            ' A document VAT ID shorter than six characters is replaced by the customer's stored
            ' one. For example, "DE12" is replaced and "DE123456789" is kept.
            If sUstIDNrKunde.Length < 6 Then
                sUstIDNrKunde = sKUSTID
            End If

            Dim mTrade As New io.konik.zugferd.entity.trade.Trade()
            ' Both party names join the company with the first name and trim the result. For
            ' example, "Muster GmbH" plus an empty first name gives "Muster GmbH". Both tax
            ' registrations use the scheme Reference.FC.
            mTrade.setAgreement(New io.konik.zugferd.entity.trade.Agreement().setSeller(New io.konik.zugferd.entity.TradeParty().setName((sFirma & " " & sVorname).Trim()).setAddress(New io.konik.zugferd.entity.Address(sPLZ, sStrasse, sOrt, getCountryCode(sLand))).addTaxRegistrations(New io.konik.zugferd.entity.TaxRegistration() {New io.konik.zugferd.entity.TaxRegistration(sUSTID, Reference.FC)})).setBuyer(New io.konik.zugferd.entity.TradeParty().setName((sKFirma & " " & sKVorname).Trim()).setAddress(New io.konik.zugferd.entity.Address(sKPLZ, sKStrasse, sKOrt, getCountryCode(sKLand))).addTaxRegistrations(New io.konik.zugferd.entity.TaxRegistration() {New io.konik.zugferd.entity.TaxRegistration(sUstIDNrKunde, Reference.FC)})))


            ' Ship-from repeats the seller address, while ship-to uses the order supplement
            ' address, not the customer address.
            mTrade.setDelivery(CType(New io.konik.zugferd.entity.trade.Delivery(mGrenzueberg).setShipFrom(New io.konik.zugferd.entity.TradeParty().setName((sFirma & " " & sVorname).Trim()).setAddress(New io.konik.zugferd.entity.Address(sPLZ, sStrasse, sOrt, getCountryCode(sLand)))).setShipTo(New io.konik.zugferd.entity.TradeParty().setName((sKIFirma & " " & sKIVorname) _
                                                         .Trim()).setAddress(New io.konik.zugferd.entity.Address(sKIPLZ, sKIStrasse, sKIOrt, getCountryCode(sKILand)))), io.konik.zugferd.entity.trade.Delivery))


            ' FormatNumber parses with the current culture and returns two decimals with grouping.
            ' getBetrag later turns that text into the dot-decimal form the amounts need.
            sBruttowert = FormatNumber(sBruttowert)
            sNettowert = FormatNumber(sNettowert)

            sWaehrung = sWaehrung.Trim

            ' Only the euro sign is mapped to EUR. Any other value must already be an ISO currency
            ' code, because the lookups below ignore only case.
            If sWaehrung = "€" Then
                sWaehrung = "EUR"
            End If

            ' Line total and tax basis both equal the net value, and charges and allowances are
            ' fixed at zero. The tax total takes sMwSt as given, without the getBetrag conversion.
            ' The payee account is the Mandant's IBAN and BIC.
            mTrade.setSettlement(New io.konik.zugferd.entity.trade.Settlement().setPaymentReference(sBelegNummer).setCurrency(com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung)).addPaymentMeans(New io.konik.zugferd.entity.PaymentMeans().setPayeeAccount(New io.konik.zugferd.entity.CreditorFinancialAccount(sIBAN)).setPayeeInstitution(New io.konik.zugferd.entity.FinancialInstitution(sBIC))).setMonetarySummation(New io.konik.zugferd.entity.trade.MonetarySummation().setLineTotal(New io.konik.zugferd.unqualified.Amount(getBetrag(sNettowert), com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung))).setChargeTotal(New io.konik.zugferd.unqualified.Amount(getBetrag("0"), com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung))).setAllowanceTotal(New io.konik.zugferd.unqualified.Amount(getBetrag("0"), com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung))).setTaxBasisTotal(New io.konik.zugferd.unqualified.Amount(getBetrag(sNettowert), com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung))).setTaxTotal(New io.konik.zugferd.unqualified.Amount(sMwSt, com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung))).setGrandTotal(New io.konik.zugferd.unqualified.Amount(getBetrag(sBruttowert), com.neovisionaries.i18n.CurrencyCode.getByCodeIgnoreCase(sWaehrung)))))

            ' Line items are added to the same Trade after the totals are set. The items are not
            ' used to recompute those totals.
            GetPositionen(WAS, sIAuftragsnummer, mTrade)

            zInvoice.setTrade(mTrade)


        Catch ex As Exception
            zInvoice = Nothing
            WriteErrLog(ex, "ZugFeRD", "CreateInvoice")
        End Try
        Return zInvoice

    End Function

    ''' <summary>
    ''' Written for German formatting, with a comma decimal and dot grouping. For example,
    ''' "1.234,50" becomes "1+*+234,50", then "1+*+234.50", and finally "1234.50". On error it
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function getBetrag(sWert As String) As String
        Dim sWertR As String = ""
        Try
            sWertR = FormatNumber(sWert).Replace(".", "+*+").Replace(",", ".").Replace("+*+", "")

        Catch ex As Exception
            WriteErrLog(ex, "ZugFeRD", "CreateInvoice")
        End Try

        Return sWertR
    End Function


    ''' <summary>
    ''' Only WAS equal to AUFTRAG, in any case, adds items. ANGEBOT, BESTELLUNG and any other value
    ''' leave the Trade unchanged.
    ''' </summary>
    Public Shared Sub GetPositionen(WAS As String, sIAuftragsnummer As String, ByRef Trade As io.konik.zugferd.entity.trade.Trade)
        Dim oRS As New ADODB.Recordset
        Dim oCN As New ADODB.Connection
        Dim sSQL As String = ""

        Try

            Select Case WAS.ToUpper
                Case "AUFTRAG"

                    oCN.Open(mySQL_ConnString)

                    sSQL = "SELECT Nummer, InterneAuftragsnummer, Positionsnummer, InterneArtikelnummer, ArtikelnummerKunde, "
                    sSQL = sSQL & "Artikelbezeichnung, Menge, MengenEinheit, MwSt, dblEinzelPreisEuro, dblGesamtPreisEuro "
                    sSQL = sSQL & "FROM auftragpos0 WHERE "
                    ' The ? placeholder is bound positionally to the single parameter appended
                    ' below.
                    sSQL = sSQL & "InterneAuftragsnummer=? Order By Positionsnummer;"

                    Dim oCmd As New ADODB.Command
                    oCmd.ActiveConnection = oCN
                    oCmd.CommandText = sSQL
                    oCmd.Parameters.Append(oCmd.CreateParameter("InterneAuftragsnummer", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, sIAuftragsnummer))

                    ' A client cursor makes RecordCount available before the loop.
                    oRS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    ' A client-side cursor is static regardless of the cursor type requested.
                    oRS.Open(oCmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                    ' With no positions the invoice keeps an empty item list.
                    If Not oRS.RecordCount = 0 Then
                        Do Until oRS.EOF
                            ' CInt rounds a fractional quantity to the nearest whole number, with
                            ' halves going to even. So 2.5 becomes 2 and 3.5 becomes 4. The unit
                            ' is always UNIT.
                            Dim artikelMuss As SpecifiedDelivery = New SpecifiedDelivery(New Quantity(CInt(DBNullConverterString(oRS.Fields("Menge").Value)), UnitOfMeasurement.UNIT))
                            ' The product name comes from the customer's article number, not from
                            ' Artikelbezeichnung.
                            Dim iProduct As Product = New Product().setName(DBNullConverterString(oRS.Fields("ArtikelnummerKunde").Value))
                            ' Each item carries only product and quantity; no price is set per
                            ' item.
                            Trade.addItem(New Item().setProduct(iProduct).setDelivery(artikelMuss))
                            oRS.MoveNext()
                        Loop
                    End If


                    oRS.Close()
                    oCN.Close()

                Case "ANGEBOT"
                Case "BESTELLUNG"
            End Select


        Catch ex As Exception
            WriteErrLog(ex, "ZugFeRD", "GetPositionen" & ", IAuftragsnummer: " & sIAuftragsnummer & ", WAS: " & WAS)
        Finally
            ' Runs on every path, so both objects also reach CloseQuietly after the explicit
            ' closes above.
            CloseQuietly(oRS, oCN)
        End Try
    End Sub


    ''' <summary>
    ''' Result is True unless an exception occurs. Quelle and Ziel must be different files, because
    ''' opening the output stream truncates Ziel before the handler reads Quelle.
    ''' </summary>
    Public Shared Function attachInvoiceToPdf(invoice As Invoice, Quelle As String, Ziel As String) As Boolean

        attachInvoiceToPdf = True
        Dim input As InputStream = Nothing
        Dim output As OutputStream = Nothing
        Try

            Dim pdfHandler As New io.konik.PdfHandler()
            input = New FileInputStream(Quelle)
            output = New FileOutputStream(Ziel)
            pdfHandler.appendInvoice(invoice, input, output)
            ' Closing here flushes the PDF before success is reported. The repeated close in
            ' Finally has no further effect on a Java file stream that is already closed.
            output.close()

        Catch ex As Exception
            attachInvoiceToPdf = False
            WriteErrLog(ex, "ZugFeRD", "attachInvoiceToPdf")
        Finally
            If output IsNot Nothing Then output.close()
            If input IsNot Nothing Then input.close()
        End Try

    End Function

    ''' <summary>
    ''' Reports only to the console and returns nothing. The caller cannot tell whether violations
    ''' were found.
    ''' </summary>
    Public Shared Sub validate(invoice As Invoice)

        Try

            Dim violations As java.util.Set = New io.konik.validation.InvoiceValidator().validate(invoice)
            If violations.size() > 0 Then
                System.Console.WriteLine("Invoice has (" & violations.size() & ") violations.")
                ' Each message is followed by " @ " with no line break. For example, two
                ' violations print "m1 @ m2 @ " on one line.
                For Each violation In violations.toArray()
                    System.Console.Write(DirectCast(violation, javax.validation.ConstraintViolation).getMessage() & " @ ")
                Next
            Else
                System.Console.WriteLine("No Violations in invoice found ")
            End If

        Catch ex As Exception
            WriteErrLog(ex, "ZugFeRD", "validate")
        End Try
    End Sub


End Class
