' Copies one contact-person row from an ADODB recordset into the Contacts folder of a shared team
' mailbox through Exchange Web Services. AdresseInOLAnlegenEdit looks for the Exchange contact
' whose id is stored in OL_GUID. If it finds it, it overwrites it; otherwise it creates a new
' contact and writes the new id back to tkabgleich. Both paths fill the contact through
' AddEditContact, which can attach a photo that GetPic writes from MySQL to a temp file. Errors
' are logged through altatecWriteLine and never rethrown. Option Compare Text makes the = string
' comparisons here case-insensitive, including the id match.
Option Compare Text

Imports MySql.Data.MySqlClient
Imports Telerik.Windows.Controls
Imports System.Windows
Imports Telerik.Windows.Controls.GridView
Imports System.Linq
Imports Microsoft.office.Interop
Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports System.DirectoryServices.AccountManagement
Imports System.Data.SqlClient
Imports Telerik.Windows.Data
Imports System.Windows.Controls
Imports Telerik.Windows
Imports Telerik.Pivot.Core
Imports Telerik.Windows.Controls.ChartView
Imports Telerik.Windows.Documents.Spreadsheet.Model.Styles
Imports Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.Xlsx
Imports Telerik.Windows.Documents.Spreadsheet.Model
Imports Telerik.Windows.Documents.Spreadsheet.Utilities
Imports Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased.Csv
Imports Telerik.Windows.Documents.Spreadsheet.FormatProviders
Imports Telerik.Windows.Documents.Spreadsheet.Expressions.Functions
Imports Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased
Imports Telerik.Windows.Documents.Spreadsheet.PropertySystem
Imports Telerik.Windows.Controls.Spreadsheet
Imports Telerik.Windows.Documents.Spreadsheet.Expressions
Imports System.Threading
Imports Telerik.Pivot.Core.Aggregates
Imports Microsoft.Exchange.WebServices.Data
Imports Newtonsoft.Json


Partial Class altatecExchangeSyncStart

    ''' <summary>
    ''' Works on the row at the recordset's current position, which the caller must set.
    ''' iExchangeVersion, bBilderAnlegen and sAnwender are only passed on to AddEditContact and the
    ''' log calls.
    ''' </summary>
    Public Shared Sub AdresseInOLAnlegenEdit(ByVal service As ExchangeService,
                                        ByVal bAddNewJN As Boolean,
                                       ByVal gRS1 As ADODB.Recordset,
                                        ByVal iExchangeVersion As Integer,
                                        ByVal bBilderAnlegen As Boolean,
                                       ByVal sAnwender As String,
                                       ByVal sTeamMailboxEmailAdress As String)

        Try
            Dim b1 = False

            ' Both remark fields are trimmed, so a remark made only of whitespace counts as empty
            ' and adds no heading.
            Dim sBem1 = altatecClass.NullConverter3(gRS1.Fields("AdrBem").Value).Trim
            Dim sBem2 = altatecClass.NullConverter3(gRS1.Fields("ASPBem").Value).Trim

            ' With AdrBem "A" and ASPBem "B", the text becomes both headed blocks separated by
            ' three line breaks; with only ASPBem, just its heading and text.
            Dim bemerkung = ""
            If sBem1.Length > 0 Then
                bemerkung = "Bemerkungen zur Adresse:" & vbCrLf & sBem1
            End If
            If sBem2.Length > 0 Then
                If bemerkung.Length > 0 Then
                    bemerkung = bemerkung & vbCrLf & vbCrLf & vbCrLf & "Bemerkungen zum Ansprechpartner:" & vbCrLf & sBem2
                Else
                    bemerkung = "Bemerkungen zum Ansprechpartner:" & vbCrLf & sBem2
                End If
            End If

            ' Every CRLF is replaced, including those inside the remarks, so all line breaks reach
            ' the contact body as <BR> tags.
            bemerkung = bemerkung.Replace(vbCrLf, "<BR>")

            'Kontakte-Ordner definieren
            'Get a ref to the Contacts folder that we want to enumerate.

            Dim CalendarId As New FolderId(WellKnownFolderName.Contacts, New Mailbox(sTeamMailboxEmailAdress))

            ' Items are searched in pages of up to 5000; a stored OL_GUID whose contact is not
            ' found in any page is treated as not found and a new contact is created.
            Dim view As New ItemView(5000)
            ' This first query sits outside the inner Try, so if it fails, the outer catch (3)
            ' logs it and neither an edit nor an add happens.
            Dim findResults As FindItemsResults(Of Item) = Nothing
            findResults = service.FindItems(CalendarId, view)

            Try
                ' Only a non-blank stored id starts the search; a blank one goes straight to
                ' creating a contact.
                If altatecClass.NullConverter3(gRS1.Fields("OL_GUID").Value).Trim <> "" Then
                    Dim i1 As Long = 0
                    Do
                    ' The whole page is scanned even after a hit, so every item with a matching id
                    ' on that page is updated.
                    For i1 = 0 To findResults.Count - 1
                        ' Because of Option Compare Text, this comparison ignores case; the field
                        ' value is compared as stored, without the Trim used above.
                        If findResults.Items(i1).Id.UniqueId = gRS1.Fields("OL_GUID").Value Then
                            ' The cast assumes the matching item is a Contact; if it is not, the
                            ' cast fails in the lookup Try.
                            Dim item1 As Contact = findResults.Items(i1)

                            altatecClass.altatecWriteLine(" Adresse in OL Edit, Adr.: " & altatecClass.NullConverter3(gRS1.Fields("MatchCode").Value) & " / ASP.: " & altatecClass.NullConverter3(gRS1.Fields("AnsprechpartnerVorname").Value) & " " & altatecClass.NullConverter3(gRS1.Fields("AnsprechpartnerNachname").Value), "grau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                            b1 = True

                            ' AddEditContact only sets properties locally; nothing reaches the
                            ' server until the Update below.
                            AddEditContact(item1, gRS1, bemerkung, iExchangeVersion,
                                           bBilderAnlegen, sAnwender)
                            ' AlwaysOverwrite writes the local values over the server copy even if
                            ' the contact was changed after it was loaded.
                            item1.Update(ConflictResolutionMode.AlwaysOverwrite)
                        End If
                    Next
                    ' Paging stops as soon as a page produced a match, or when the server reports
                    ' no further items.
                    If b1 OrElse Not findResults.MoreAvailable Then Exit Do
                    ' Example: a first page of 5000 items with MoreAvailable set moves Offset to
                    ' 5000, so the next call returns items 5000 to 9999.
                    view.Offset += findResults.Items.Count
                    findResults = service.FindItems(CalendarId, view)
                    Loop
                End If

            Catch ex As Exception
                ' An error in the lookup or the update is caught and logged here. The
                ' b1 rule above then decides whether a new contact is created.
                altatecClass.altatecWriteLine("AdresseInOLAnlegenEdit(1) | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
            End Try
            ' Reached when the stored id is blank, when no page holds it, or when the lookup
            ' failed before a match set b1.
            If Not b1 Then
                Try
                    'Adresse anlegen
                    Dim item1 As New Contact(service)

                    altatecClass.altatecWriteLine(" Adresse in OL Add, Adr.: " & altatecClass.NullConverter3(gRS1.Fields("MatchCode").Value) & " / ASP.: " & altatecClass.NullConverter3(gRS1.Fields("AnsprechpartnerVorname").Value) & " " & altatecClass.NullConverter3(gRS1.Fields("AnsprechpartnerNachname").Value), "grau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                    AddEditContact(item1, gRS1, bemerkung, iExchangeVersion,
                                       bBilderAnlegen, sAnwender)
                    ' Save creates the contact in the team mailbox folder, and only then does
                    ' item1.Id exist, so the write-back has to follow it.
                    item1.Save(CalendarId)
                    Dim nNummer As Long = 0
                    ' A Nummer that does not parse leaves nNummer at 0, and that value goes into
                    ' the WHERE clause.
                    Long.TryParse(altatecClass.NullConverter3(gRS1.Fields("Nummer").Value), nNummer)
                    ' Storing the new id lets the next run find and edit this contact instead of
                    ' adding another one; single quotes in the id are doubled for the SQL literal.
                    altatecClass.SQLExecute("UPDATE tkabgleich SET OL_GUID='" & item1.Id.UniqueId.Replace("'", "''") & "' WHERE Nummer=" & nNummer & ";", "", False)

                Catch ex As Exception
                    ' If the UPDATE fails after Save, the contact exists in Exchange but OL_GUID
                    ' stays as it was, so the next run takes the add path again.
                    altatecClass.altatecWriteLine("AdresseInOLAnlegenEdit(2) | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                End Try
            End If


        Catch ex As Exception
            ' Catches failures outside the two inner blocks, mainly the first FindItems call.
            altatecClass.altatecWriteLine("AdresseInOLAnlegenEdit(3) | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Fills item1 from the current row of gRS1 without saving it; the caller decides between
    ''' Update and Save. Bem must already be in its &lt;BR&gt; form.
    ''' </summary>
    Public Shared Sub AddEditContact(ByVal item1 As Contact,
                                     ByVal gRS1 As ADODB.Recordset,
                                     ByVal Bem As String,
                                     ByVal iExchangeVersion As Integer,
                                     ByVal bBilderAnlegen As Boolean,
                                     ByVal sAnwender As String
                                              )
        Try
            ' Nickname, names, job title, subject and body are always assigned, so blank fields
            ' clear them. The later fields are only set when non-empty, so in edit mode a blanked
            ' database value leaves the old Exchange value in place.
            item1.NickName = altatecClass.NullConverter3(gRS1.Fields("MatchCode").Value)
            item1.GivenName = altatecClass.NullConverter3(gRS1.Fields("AnsprechpartnerVorname").Value)
            item1.Surname = altatecClass.NullConverter3(gRS1.Fields("AnsprechpartnerNachname").Value)

            ' The contact is filed as surname, given name and company, so the display order does
            ' not depend on NickName.
            item1.FileAsMapping = FileAsMapping.SurnameCommaGivenNameCompany

            item1.JobTitle = altatecClass.NullConverter3(gRS1.Fields("Funktion").Value)
            ' Subject carries the contact-person number, the same value used below to look up the
            ' picture.
            item1.Subject = altatecClass.NullConverter3(gRS1.Fields("ASPASPNummer").Value)
            item1.Body = Bem

            If altatecClass.NullConverter3(gRS1.Fields("SkypeAdresse").Value).Length > 0 Then
                item1.ImAddresses(ImAddressKey.ImAddress1) = altatecClass.NullConverter3(gRS1.Fields("SkypeAdresse").Value)
            End If

            ' IsDate rejects nulls and non-date text, and in those cases any existing birthday
            ' stays as it is.
            If IsDate(gRS1.Fields("Geburtstag").Value) Then
                item1.Birthday = gRS1.Fields("Geburtstag").Value
            End If
            If altatecClass.NullConverter3(gRS1.Fields("Internet").Value).Length > 0 Then
                item1.BusinessHomePage = altatecClass.NullConverter3(gRS1.Fields("Internet").Value)
            End If

            ' The check is empty only when FB1, FB2 and FB3 are all blank; with all three set to
            ' "A", "B" and "C", the company name becomes "A B C".
            If ((altatecClass.NullConverter3(gRS1.Fields("FB1").Value) & " " & altatecClass.NullConverter3(gRS1.Fields("FB2").Value)).Trim & " " & altatecClass.NullConverter3(gRS1.Fields("FB3").Value).Trim).Trim.Length > 0 Then
                item1.CompanyName = (altatecClass.NullConverter3(gRS1.Fields("FB1").Value) & " " & altatecClass.NullConverter3(gRS1.Fields("FB2").Value)).Trim & " " & altatecClass.NullConverter3(gRS1.Fields("FB3").Value).Trim
            End If
            If altatecClass.NullConverter3(gRS1.Fields("Abteilung").Value).Length > 0 Then
                item1.Department = altatecClass.NullConverter3(gRS1.Fields("Abteilung").Value)
            End If

            ' Slot 1 is never written; the contact-person address goes to slot 2 and the PASPEmail
            ' address to slot 3. ToString turns a DBNull value into an empty string before the
            ' length test.
            If altatecClass.NullConverter3(gRS1.Fields("ASPEmail").Value.ToString).Length > 0 Then
                item1.EmailAddresses(EmailAddressKey.EmailAddress2) = New Microsoft.Exchange.WebServices.Data.EmailAddress(altatecClass.NullConverter3(gRS1.Fields("ASPEmail").Value.ToString))
            End If

            If altatecClass.NullConverter3(gRS1.Fields("PASPEmail").Value.ToString).Length > 0 Then
                item1.EmailAddresses(EmailAddressKey.EmailAddress3) = New Microsoft.Exchange.WebServices.Data.EmailAddress(altatecClass.NullConverter3(gRS1.Fields("PASPEmail").Value.ToString))
            End If

            ' The business address is always written, even when every part is blank, which clears
            ' it on an existing contact.
            Dim adresse1 As New Microsoft.Exchange.WebServices.Data.PhysicalAddressEntry
            adresse1.Street = altatecClass.NullConverter3(gRS1.Fields("Strasse").Value)
            adresse1.City = altatecClass.NullConverter3(gRS1.Fields("Ort").Value)
            adresse1.State = altatecClass.NullConverter3(gRS1.Fields("Bundesland").Value)
            adresse1.PostalCode = altatecClass.NullConverter3(gRS1.Fields("PLZ").Value)
            adresse1.CountryOrRegion = altatecClass.NullConverter3(gRS1.Fields("Land").Value)
            item1.PhysicalAddresses(PhysicalAddressKey.Business) = adresse1

            ' The home address is only written when street or city is present; a postcode or
            ' country alone is not enough.
            If (altatecClass.NullConverter3(gRS1.Fields("P_Strasse").Value) & altatecClass.NullConverter3(gRS1.Fields("P_Ort").Value)).Length > 0 Then
                Dim adresse2 As New Microsoft.Exchange.WebServices.Data.PhysicalAddressEntry
                adresse2.Street = altatecClass.NullConverter3(gRS1.Fields("P_Strasse").Value)
                adresse2.City = altatecClass.NullConverter3(gRS1.Fields("P_Ort").Value)
                ' Unlike the business address, the state is worked out from postcode and country
                ' by getBundesland rather than read from a stored field.
                adresse2.State = altatecClass.getBundesland(altatecClass.NullConverter3(gRS1.Fields("P_PLZ").Value), altatecClass.NullConverter3(gRS1.Fields("P_Land").Value))
                adresse2.PostalCode = altatecClass.NullConverter3(gRS1.Fields("P_PLZ").Value)
                adresse2.CountryOrRegion = altatecClass.NullConverter3(gRS1.Fields("P_Land").Value)
                item1.PhysicalAddresses(PhysicalAddressKey.Home) = adresse2

            End If

            If altatecClass.NullConverter3(gRS1.Fields("AdrTelefon").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.CompanyMainPhone) = altatecClass.NullConverter3(gRS1.Fields("AdrTelefon").Value)
            End If
            If altatecClass.NullConverter3(gRS1.Fields("ASPTelefon").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.BusinessPhone) = altatecClass.NullConverter3(gRS1.Fields("ASPTelefon").Value)
            End If
            If altatecClass.NullConverter3(gRS1.Fields("Mobiltelefon").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.MobilePhone) = altatecClass.NullConverter3(gRS1.Fields("Mobiltelefon").Value)
            End If
            If altatecClass.NullConverter3(gRS1.Fields("PASPTelefon").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.HomePhone) = altatecClass.NullConverter3(gRS1.Fields("PASPTelefon").Value)
            End If

            ' The primary phone is the first of contact-person, company and mobile numbers longer
            ' than 3 characters. Example: an ASPTelefon of "123" is skipped and an AdrTelefon of
            ' "0301234" becomes primary.
            If altatecClass.NullConverter3(gRS1.Fields("ASPTelefon").Value).Length > 3 Then
                item1.PhoneNumbers(PhoneNumberKey.PrimaryPhone) = altatecClass.NullConverter3(gRS1.Fields("ASPTelefon").Value)
            ElseIf altatecClass.NullConverter3(gRS1.Fields("AdrTelefon").Value).Length > 3 Then
                item1.PhoneNumbers(PhoneNumberKey.PrimaryPhone) = altatecClass.NullConverter3(gRS1.Fields("AdrTelefon").Value)
            ElseIf altatecClass.NullConverter3(gRS1.Fields("Mobiltelefon").Value).Length > 3 Then
                item1.PhoneNumbers(PhoneNumberKey.PrimaryPhone) = altatecClass.NullConverter3(gRS1.Fields("Mobiltelefon").Value)
            ElseIf altatecClass.NullConverter3(gRS1.Fields("PASPTelefon").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.PrimaryPhone) = altatecClass.NullConverter3(gRS1.Fields("PASPTelefon").Value)
            End If

            If altatecClass.NullConverter3(gRS1.Fields("AdrTelefax").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.BusinessFax) = altatecClass.NullConverter3(gRS1.Fields("AdrTelefax").Value)
            End If
            If altatecClass.NullConverter3(gRS1.Fields("ASPTelefax").Value).Length > 0 Then
                item1.PhoneNumbers(PhoneNumberKey.OtherFax) = altatecClass.NullConverter3(gRS1.Fields("ASPTelefax").Value)
            End If

            ' Photos are only handled when both the flag and a positive Exchange version are
            ' given.
            If (bBilderAnlegen) Then
                If (iExchangeVersion > 0) Then

                    Dim nASPNummer As Long = 0
                    ' An unparsable contact-person number becomes 0 in the grafiken query.
                    Long.TryParse(altatecClass.NullConverter3(gRS1.Fields("ASPASPNummer").Value), nASPNummer)
                    ' GetPic returns the temp file path when grafiken has a row, or an empty
                    ' string when it has none.
                    Dim sImgFile = GetPic("SELECT ID, ModulNummer, Modul, Datei FROM `grafiken` WHERE Modul = 'ansprechpartner' And ModulNummer = " & nASPNummer & ";", System.IO.Path.GetTempPath(), sAnwender)

                    ' With no stored picture, the leading characters of the upper-cased
                    ' salutation choose male.bmp or female.bmp from UserHome\ICO under gWAVPfad;
                    ' any other salutation gets no picture.
                    If (sImgFile.Trim = "") Then
                        ' The salutation is upper-cased and trimmed before comparing, so "Herr
                        ' Dr." matches "HERR"; the four tests do not overlap, since "MRS." fails
                        ' the three-character "MR." test.
                        If Left(gRS1.Fields("Anrede").Value.ToString.ToUpper.Trim, 4) = "HERR" Then
                            sImgFile = "male.bmp"
                        End If
                        If Left(gRS1.Fields("Anrede").Value.ToString.ToUpper.Trim, 4) = "FRAU" Then
                            sImgFile = "female.bmp"
                        End If
                        If Left(gRS1.Fields("Anrede").Value.ToString.ToUpper.Trim, 3) = "MR." Then
                            sImgFile = "male.bmp"
                        End If
                        If Left(gRS1.Fields("Anrede").Value.ToString.ToUpper.Trim, 4) = "MRS." Then
                            sImgFile = "female.bmp"
                        End If

                        If sImgFile.Trim <> "" Then
                            ' The default pictures are looked up under gWAVPfad and are attached
                            ' only if the file is really there.
                            sImgFile = altatecClass.gWAVPfad & "UserHome\ICO\" & sImgFile

                            If altatecClass.FileExists(sImgFile) Then
                                item1.Attachments.AddFileAttachment(sImgFile).IsContactPhoto = True 'Kontaktfoto einfügen
                            End If
                        End If
                    ElseIf altatecClass.FileExists(sImgFile) Then
                        ' A grafiken row whose Datei is empty returns a path to a deleted file, so
                        ' no photo is attached and the salutation fallback is skipped.
                        item1.Attachments.AddFileAttachment(sImgFile).IsContactPhoto = True 'Kontaktfoto einfügen
                    End If
                End If
            End If

        Catch ex As Exception
            ' The error is swallowed, so the caller still saves or updates the contact with
            ' whatever fields were set before the failure.
            altatecClass.altatecWriteLine("AddEditContact | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Runs sSQL against MySQL and writes the Datei column of the first returned row to ASPBild.jpg
    ''' in ImagePath. Every call reuses that single file name, overwriting the previous picture.
    ''' </summary>
    Public Shared Function GetPic(ByVal sSQL As String, ByVal ImagePath As String, ByVal sAnwender As String) As String
        Dim localFilePath = ""

        Try
            ' A new connection is opened for each call and closed when the Using block ends.
            Using mySQLConn As New MySqlConnection(altatecClass.DB_ConnString)
                Dim sqlComm As New MySqlCommand(sSQL, mySQLConn)

                mySQLConn.Open()

                Using adapter As New MySqlDataAdapter(sqlComm)
                    Dim ds As New DataSet
                    adapter.Fill(ds)

                    ' Only the first row is used; any further rows are ignored.
                    If (ds.Tables(0).Rows.Count > 0) Then
                        'Create path of image
                        localFilePath = System.IO.Path.Combine(ImagePath, "ASPBild.jpg")

                        'If image exists in database, convert it to image and save it to disk
                        If ds.Tables(0).Rows(0).Item("Datei") IsNot Nothing And Not ds.Tables(0).Rows(0).Item("Datei").[GetType]().Equals(GetType(DBNull)) Then
                            Try
                                ' An existing file from an earlier call is deleted first, with a 1
                                ' ms pause, before the new bytes are written.
                                If altatecClass.FileExists(localFilePath) Then
                                    File.Delete(localFilePath)
                                    Thread.Sleep(1)
                                End If

                                ' Datei is converted to a byte array. A failed write is swallowed
                                ' silently, the path is still returned, and the caller's
                                ' FileExists check decides whether anything is attached.
                                File.WriteAllBytes(localFilePath, ds.Tables(0).Rows(0).Item("Datei"))
                            Catch f As Exception
                            End Try
                        Else
                            ' An empty Datei deletes the file left by an earlier call, so another
                            ' person's picture is not attached by mistake.
                            If altatecClass.FileExists(localFilePath) Then
                                File.Delete(localFilePath)
                            End If
                        End If
                    End If
                End Using

            End Using

        Catch ex As Exception
            altatecClass.altatecWriteLine($"GetPic(3) | {altatecClass.getErr(ex)}", "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try

        ' The result is an empty string when the query returned no rows or failed before the path
        ' was set.
        Return localFilePath
    End Function
End Class
