' Shared helpers for composing, storing and sending mail: account and sender lookup in the Gruppen
' table, body assembly from templates and greetings, placeholder and link generation, and storing
' messages and attachments in the korrespondenz and attachments tables. Most methods build SQL
' text themselves, doubling single quotes in text values and passing numbers through toSqlNumber,
' and read the first row of the DataTable that altatecClass.getDataTable returns. getMailAccount
' yields sender choices in the 'Ort | Land' form, which E_View2 and getSMTPWerte later split again
' to find the account's template and SMTP settings. State shared between calls lives in
' altatecClass globals such as gALTATECNummer, gASPNummer and gWAVPfad, which many methods read
' and E_Send can change. Many methods swallow exceptions, so callers often get an empty or default
' result instead of an error.
Imports System.Windows
Imports brinoFen

''' <summary>
''' Holds only shared members: the ReadOnly fields are created once with the class and used by all
''' callers, and every method is Shared, so no instance is needed.
''' </summary>
Public Class EvmeLio
	''' <summary>
	''' Text Bausteine
	''' </summary>
	Public Shared ReadOnly AutoText As New EmailSenden.NET.altatec.EvmeLio.AutoText

	''' <summary>
	''' Emailadressen
	''' </summary>
	Public Shared ReadOnly Addressees As New Addressees

	''' <summary>
	''' Gruppen
	''' </summary>
	Public Shared ReadOnly Groups As New Groups

	''' <summary>
	''' Favoriten
	''' </summary>
	Public Shared ReadOnly Favorits As New Favorits

	''' <summary>
	''' SpellChecker
	''' </summary>
	Public Shared ReadOnly SpellChecker As New SpellChecker

	''' <summary>
	''' Wörterbuch
	''' </summary>
	Public Shared ReadOnly FavoritesDirectory As New FavoritesDirectory

	''' <summary>
	''' PrintCopyDirectory
	''' </summary>
	Public Shared ReadOnly PrintCopyDirectory As New PrintCopyDirectory

	''' <summary>
	''' Dokumentenverwaltung
	''' </summary>
	Public Shared ReadOnly DocumentsManagement As New DocumentsManagement

	''' <summary>
	''' Infos zu Datenbank
	''' </summary>
	Public Shared ReadOnly InfoDB As New InfoDB

	<Obsolete("Use AddEmailAddi instead")>
	Public Shared Function GetSignature() As String
		Try
			Dim asp_emailausgang As String = ""
			' The user name is quoted by doubling single quotes, so a'b becomes a''b inside the
			' literal.
			Dim sSQL As String = "SELECT URL FROM `Gruppen` WHERE " & _
										   "Gruppe='Pop3' AND " & _
										   String.Format("TEMP='{0}';", Replace(altatecClass.Username, "'", "''"))
			Dim sErr As String = ""
			Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)
				If dr IsNot Nothing AndAlso dr.Rows.Count > 0 Then
					asp_emailausgang = dr(0)("URL").ToString
				End If
			End Using

			' The URL read above becomes the Ort filter; when the first query found nothing it
			' stays empty and only a row with an empty Ort can match.
			sSQL = "SELECT SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 FROM `Gruppen` WHERE " & _
										   "TEMP='" & Replace(altatecClass.Username, "'", "''") & "' AND " & _
										   String.Format("Ort='{0}';", Replace(asp_emailausgang, "'", "''"))
			Dim asp_emailausgang1 As String = ""
			Dim asp_emailausgang2 As String = ""
			Dim asp_emailausgang3 As String = ""
			Dim asp_emailausgang4 As String = ""
			sErr = ""
			Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)
				If dr IsNot Nothing AndAlso dr.Rows.Count > 0 Then
					asp_emailausgang1 = dr(0)("SonstigesMemo01").ToString
					asp_emailausgang2 = dr(0)("SonstigesMemo02").ToString
					asp_emailausgang3 = dr(0)("SonstigesMemo03").ToString
					asp_emailausgang4 = dr(0)("SonstigesMemo04").ToString
				End If
			End Using
			Return asp_emailausgang1 & asp_emailausgang2
		Catch ex As Exception
		End Try
		Return ""
	End Function

	Public Shared Function getAltatecASPNumber(ByVal mail As String) As Boolean
		Try
			Dim i As Integer = mail.IndexOf(";")
			If i > -1 Then
				mail = mail.Substring(0, i)
			End If
			If Not mail.Contains("@") Then
				Return False
			Else
				Dim sqlMail As String = Replace(mail, "'", "''")
				Dim sSQL As String = "SELECT adressen.ALTATECNummer, ansprechpartner." & altatecClass.DBFelderUmlauteConverter("Zähler") & ", ansprechpartner.Anrede, " & _
								   "ansprechpartner.AnsprechpartnerVorname, ansprechpartner.AnsprechpartnerNachname FROM " & _
								   "adressen INNER JOIN ansprechpartner ON adressen.ALTATECNummer = ansprechpartner.ALTATECNummer WHERE " & _
								   "(((adressen.[E-Mail]) Like '*" & sqlMail & "*')) OR " & _
								   "(((adressen.RngEmailAdresse) Like '*" & sqlMail & "*')) OR " & _
								   "(((ansprechpartner.[E-Mail]) Like '*" & sqlMail & "*')) OR " & _
								   "(((ansprechpartner.[P_E-Mail]) Like '*" & sqlMail & "*'));"
				Dim sErr As String = ""
				Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)
					If dr IsNot Nothing AndAlso dr.Rows.Count > 0 Then
						' A contact matched; this second query looks at the company-level columns
						' only. A match there means the address is the company's own, and the
						' method returns False without writing anything.
						Dim sSQLS As String = "SELECT adressen.ALTATECNummer FROM adressen WHERE " & _
								   "(((adressen.[E-Mail]) Like '*" & sqlMail & "*')) OR " & _
								   "(((adressen.RngEmailAdresse) Like '*" & sqlMail & "*'));"
						Dim sErrS As String = ""
						Using dr1 As DataTable = altatecClass.getDataTable(sSQLS, sErrS)
							If dr1 IsNot Nothing AndAlso dr1.Rows.Count > 0 Then
								Return False
							Else
								' Contact-only match: the first joined row's contact counter and
								' address number are handed to WriteReg under the SendEmail_ keys
								' before True is returned. With several matching contacts only the
								' first row returned is used.
								altatecClass.WriteReg("SendEmail_ASPNummer", dr(0)(altatecClass.DBFelderUmlauteConverter("Zähler")).ToString)
								Dim altatecNummer As String = ""
								altatecNummer = dr(0)("ALTATECNummer").ToString
								altatecClass.WriteReg("SendEmail_ALTATECNummer", altatecNummer)
								Return True
							End If
						End Using
					Else
						Dim altatecASPNummer As String = ""
						altatecASPNummer = dr(0)(altatecClass.DBFelderUmlauteConverter("Zähler")).ToString
						altatecClass.WriteReg("SendEmail_ASPNummer", altatecASPNummer)
						' OK
						Dim altatecNummer As String = ""
						altatecNummer = dr(0)("ALTATECNummer").ToString
						Return True
					End If
				End Using
			End If
		Catch ex As Exception
		End Try
		Return False
	End Function

	''' <summary>
	''' Shows the account dialog modally and, if SelectMailAccountDialog.Account is still null or
	''' empty afterwards, calls itself again, so the user cannot leave without choosing. Account is
	''' read through the type name, so the choice lives in a Shared member and outlasts the dialog
	''' instance; each refusal adds one recursion level.
	''' </summary>
	Private Shared Sub forceAccountSelection(ByVal accounts As List(Of String))
		Dim selectAccount As New SelectMailAccountDialog(accounts)
		Dim window As Window = selectAccount
		window.ShowActivated = True
		window.ShowDialog()
		If String.IsNullOrEmpty(SelectMailAccountDialog.Account) Then forceAccountSelection(accounts)
	End Sub

	''' <summary>
	''' Builds the display name 'Ort | Land', e.g. 'Zentrale' and 'Deutschland' give 'Zentrale |
	''' Deutschland'; a blank country gives the location alone. E_View2 and getSMTPWerte split this
	''' text on '|' again, so the separator has to stay as it is.
	''' </summary>
	Private Shared Function getMailAccountName(ByVal country As String, ByVal location As String) As String
		Try
			If country.Trim <> "" Then
				Return String.Format("{0} | {1}", location, country)
			Else
				Return location
			End If
		Catch ex As Exception
		End Try
		Return ""
	End Function

	''' <summary>
	''' Works in two passes. With filterInactive True the query takes every POP3 row of the user; a
	''' single row is returned at once, while none or several lead to a second call with False,
	''' which adds dblSonstigesP05&lt;&gt;0. That pass returns its own rows when it finds any, else
	''' the list from the first pass. Example: three accounts with one having dblSonstigesP05=-1
	''' give a one-entry list; with none flagged all three come back.
	''' </summary>
	Private Shared Function getMailAccount(ByVal filterInactive As Boolean, Optional ByVal unfilteredAddresses As List(Of String) = Nothing) As List(Of String)
		Try
			' get mail account(s) for current user
			Dim sSQL As String = "SELECT Ort, Land From Gruppen WHERE " & _
									  "Gruppe='POP3' AND " & _
									  "TEMP='" & Replace(altatecClass.Username, "'", "''") & "' " & _
									  IIf(Not filterInactive, "AND dblSonstigesP05<>0 ", "") & _
									  "ORDER BY Gruppennummer;"
			Dim sErr As String = ""
			' A null table skips every branch and ends at Return Nothing, as does any exception.
			Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)
				If dr IsNot Nothing Then
					If dr.Rows.Count <= 0 Then
						' no accounts marked as default
						' if not already the case, try getting all accounts
						If filterInactive Then
							' No account at all: the filtered pass can only find a subset of
							' nothing, so it returns unfilteredAddresses, which is Nothing here.
							Return getMailAccount(False, Nothing)
						Else
							Return unfilteredAddresses
						End If
					ElseIf dr.Rows.Count = 1 Then
						' no need for selection
						Dim country As String = dr(0)("Land").ToString
						Dim location As String = dr(0)("Ort").ToString
						' In the first pass a single account needs no filtering or selection and
						' is returned even when its dblSonstigesP05 is 0.
						Return New List(Of String) From {getMailAccountName(country, location)}
					Else
						Dim addresses As New List(Of String) ' get list of locations
						For Each row As DataRow In dr.Rows
							Dim _country As String = row("Land").ToString
							Dim _location As String = row("Ort").ToString
							addresses.Add(getMailAccountName(_country, _location))
						Next
						' Several accounts: the list is passed down so the filtered pass can fall
						' back to it when no account is flagged.
						If filterInactive Then ' filter out invalid selection
							Return getMailAccount(False, addresses)
						Else
							Return addresses
						End If
					End If
				End If
			End Using
		Catch ex As Exception
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Gibt eine Liste mit Ort | Land
	''' aus um den Absender bestimmen zu können!
	''' </summary>
	''' <returns></returns>
	Public Shared Function getMailAccount() As List(Of String)
		' Starts the two-pass lookup with the unfiltered query; the result is Nothing when the
		' user has no POP3 account.
		Return getMailAccount(True, Nothing)
	End Function

	''' <summary>
	''' Erzeugt den Mailtext einen Adresscheck (Adressenkontrolle) aus.
	''' </summary>
	''' <param name="AltatecNumber">ALTATECNummer</param>
	''' <param name="AspNumber">ASPNummer</param>
	''' <param name="UsePrefixSuffix">Verwendet Suffix & Prefix</param>
	''' <param name="UseSmallImage">Verwendet kleines Bild</param>
	''' <param name="NurVorIMGSCR_JN">Gibt nur Text bis zum Imagenscript zurück, z.B. für Exchange</param>
	''' <returns>Mailtext</returns>
	'''<history>
	''' 13.08.2014 Funktion erstellt
	''' </history>
	Public Shared Function getAddressCheckEmailText(ByVal altatecNumber As String, ByVal aspNumber As String, ByVal UsePrefixSuffix As Boolean, ByVal useSmallImage As Boolean, Optional ByVal NurVorIMGSCR_JN As Boolean = False) As String
		' The address that receives the check results: the configured one, or the user's own
		' address when the setting is blank.
		Dim tmpAbs As String = altatecClass.getSVariable("adress_check_absender", "Geben Sie hier eine Emailadresse an an die die Adressänderungen gesendet werden sollen. Wenn Sie dieses Feld leer lassen wird Ihre Emailadresse verwendet.")
		If tmpAbs.Trim = "" Then
			tmpAbs = altatecClass.gUserEMail
		End If
		' IndexOf is 0 only when the address starts with '@'; such a value stops the method with a
		' message and an empty result, while a value without any '@' (IndexOf -1) goes on.
		If tmpAbs.IndexOf("@") = 0 Then
			altatecClass.MsgBox2("Ihre Emailadresse '" & tmpAbs & "' ist ungültig!" & vbCrLf & "Funktion wird abgebrochen!")
			Return ""
		End If

		' The base URL is joined directly with 'emisnr=...', so the configured value has to end
		' with '?' or '&' already.
		Dim tmpWebName As String = altatecClass.getSVariable("adress_check_webside", "Bitte nicht verändern!", "http://www.addresscheck.example/eac/?")

		' The headline is built from three settings joined in order; the HTML breaks are part of
		' the setting values themselves.
		Dim tmpHeadLine As String = ""
		' Zeile 1
		tmpHeadLine = altatecClass.getSVariable("adress_check_einzel_email_praefix1", "Geben Sie hier den Text (Zeile 1) vor dem Link ein. (Email aus CRM)", "<BR><BR>helfen Sie uns Ihre hinterlegten Stammdaten auch in diesem Jahr auf dem aktuellsten Stand zu halten.<BR>")

		' Zeile 2
		tmpHeadLine &= altatecClass.getSVariable("adress_check_einzel_email_praefix2", "Geben Sie hier den Text (Zeile 2) vor dem Link ein. (Email aus CRM)", "Im unten stehenden Link finden Sie einen Auszug Ihrer Stammdaten. Wir bitten Sie diese kurz zu überprüfen,<BR>")

		' Zeile 3
		tmpHeadLine &= altatecClass.getSVariable("adress_check_einzel_email_praefix3", "Geben Sie hier den Text (Zeile 3) vor dem Link ein. (Email aus CRM)", "und gegeben falls, wenn nötig eine Korrektur Ihrer Daten vorzunehmen.<BR>Wir bedanken uns hierbei schon im Voraus für Ihre Mühe.<BR><BR>")

		Dim tmpLinkName As String = altatecClass.getSVariable("adress_check_einzel_email_link_text", "Geben Sie hier den Linktextnamen ein. (Email aus CRM)", "Hier geht es zum Adresscheck...")

		' Zeile 1
		Dim tmpSuffix As String = altatecClass.getSVariable("adress_check_einzel_email_suffix1", "Geben Sie hier den Text (Zeile 1) nach dem Link ein. (Email aus CRM)", "<BR><BR>Für weitere Fragen stehen wir Ihnen gerne zur Verfügung.")

		' Zeile 2
		tmpSuffix &= altatecClass.getSVariable("adress_check_einzel_email_suffix2", "Geben Sie hier den Text (Zeile 2) nach dem Link ein. (Email aus CRM)")

		' Zeile 3
		tmpSuffix &= altatecClass.getSVariable("adress_check_einzel_email_suffix3", "Geben Sie hier den Text (Zeile 3) nach dem Link ein. (Email aus CRM)")

		' Image resolution is skipped when NurVorIMGSCR_JN is set, because the output then stops
		' before the link content.
		Dim tmpLinkFileSmall As String = ""
		Dim tmpLinkFile As String = ""
		If Not NurVorIMGSCR_JN Then
			tmpLinkFileSmall = altatecClass.getSVariable("adress_check_link_grafik_klein", "Geben Sie hier den Dateinamen für die Linkgrafik (kleine Grafik) ein", "adresscheck2.jpg")
			If tmpLinkFileSmall.Trim <> "" Then
				' A value with a backslash is taken as a full path and dropped when that file is
				' missing. A bare name is looked up in gWAVPfad and prefixed when found; when not
				' found it is kept as the bare name and still goes into the img src.
				If tmpLinkFileSmall.Contains("\") Then
					If altatecClass.FileExists(tmpLinkFileSmall) = False Then
						tmpLinkFileSmall = ""
					End If
				Else
					If altatecClass.FileExists(IO.Path.Combine(altatecClass.gWAVPfad, tmpLinkFileSmall)) = True Then
						tmpLinkFileSmall = altatecClass.gWAVPfad & tmpLinkFileSmall
					End If
				End If
			End If
			If tmpLinkFileSmall <> "" Then
				' The link text doubles as the alt text and is inserted as it is.
				tmpLinkFileSmall = "<img src=""" & tmpLinkFileSmall & """ alt=""" & tmpLinkName & """ style=""border-style: none""/>"
			End If

			tmpLinkFile = altatecClass.getSVariable("adress_check_link_grafik", "Geben Sie hier den Dateinamen für die Linkgrafik ein", "adresscheck.jpg")
			If tmpLinkFile.Trim <> "" Then
				' Same rules as for the small image; InStr <> 0 is the same test as Contains
				' there.
				If InStr(1, tmpLinkFile, "\", CompareMethod.Binary) <> 0 Then
					If altatecClass.FileExists(tmpLinkFile) = False Then
						tmpLinkFile = ""
					End If
				Else
					If altatecClass.FileExists(altatecClass.gWAVPfad & tmpLinkFile) = True Then
						tmpLinkFile = altatecClass.gWAVPfad & tmpLinkFile
					End If
				End If
			End If
			If tmpLinkFile <> "" Then
				tmpLinkFile = "<img src=""" & tmpLinkFile & """ alt=""" & tmpLinkName & """ style=""border-style: none""/>"
			End If
		End If

		Dim tmpAdr_FB1 As String = ""
		Dim tmpAdr_FB2 As String = ""
		Dim tmpAdr_FB3 As String = ""
		Dim tmpAdr_Strasse As String = ""
		Dim tmpAdr_PLZ As String = ""
		Dim tmpAdr_Ort As String = ""
		Dim tmpAdr_Land As String = ""
		Dim tmpAdr_Pfach As String = ""
		Dim tmpAdr_Pfach_PLZ As String = ""
		Dim tmpAdr_Tel As String = ""
		Dim tmpAdr_Fax As String = ""
		Dim tmpAdr_Email As String = ""
		Dim tmpAdr_Internet As String = ""
		Dim tmpAdr_USTID As String = ""

		' toSqlNumber turns a non-numeric number into NULL, so no row matches and every address
		' field stays empty; the link is still built, with empty values.
		Dim sSQL As String = "SELECT * From adressen WHERE ALTATECNummer=" & toSqlNumber(altatecNumber) & ";"
		Dim sErr As String = ""
		Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)
			If dr IsNot Nothing AndAlso dr.Rows.Count > 0 Then
				tmpAdr_FB1 = dr(0)("FB1").ToString
				tmpAdr_FB2 = dr(0)("FB2").ToString
				tmpAdr_FB3 = dr(0)("FB3").ToString
				tmpAdr_Strasse = dr(0)("Strasse").ToString
				tmpAdr_PLZ = dr(0)("PLZ").ToString
				tmpAdr_Ort = dr(0)("Ort").ToString
				tmpAdr_Land = dr(0)("Land").ToString
				tmpAdr_Pfach = dr(0)("Postfach").ToString
				tmpAdr_Pfach_PLZ = dr(0)("Postfach_PLZ").ToString
				tmpAdr_Tel = dr(0)("Telefon").ToString
				tmpAdr_Fax = dr(0)("Telefax").ToString
				tmpAdr_Email = dr(0)("E-Mail").ToString
				tmpAdr_Internet = dr(0)("Internet").ToString
				tmpAdr_USTID = dr(0)("USTID").ToString
			End If
		End Using

		Dim tmpAsp_Anrede As String = ""
		Dim tmpAsp_Vorname As String = ""
		Dim tmpAsp_Nachname As String = ""
		Dim tmpAsp_Titel As String = ""
		Dim tmpAsp_Funktion As String = ""
		Dim tmpAsp_Abteilung As String = ""
		Dim tmpAsp_Telefon As String = ""
		Dim tmpAsp_Fax As String = ""
		Dim tmpAsp_Mobil As String = ""
		Dim tmpAsp_Email As String = ""
		Dim tmpAsp_Geburtstag As String = ""

		' Leider muss ich hier ein Script reinschreiben, das extra für den Ansprechpartner ist
		Using dr As DataTable = altatecClass.getDataTable("SELECT Anrede, AnsprechpartnerVorname, AnsprechpartnerNachname, Titel, Funktion, Abteilung, Telefon, Telefax, Mobiltelefon, `E-Mail` As Email, Geburtstag From ansprechpartner WHERE " & altatecClass.DBFelderUmlauteConverter("Zähler") & "=" & toSqlNumber(aspNumber) & ";", sErr)
			If dr IsNot Nothing AndAlso dr.Rows.Count > 0 Then
				tmpAsp_Anrede = dr(0)("Anrede").ToString
				tmpAsp_Vorname = dr(0)("AnsprechpartnerVorname").ToString
				tmpAsp_Nachname = dr(0)("AnsprechpartnerNachname").ToString
				tmpAsp_Titel = dr(0)("Titel").ToString
				tmpAsp_Funktion = dr(0)("Funktion").ToString
				tmpAsp_Abteilung = dr(0)("Abteilung").ToString
				tmpAsp_Telefon = dr(0)("Telefon").ToString
				tmpAsp_Fax = dr(0)("Telefax").ToString
				tmpAsp_Mobil = dr(0)("Mobiltelefon").ToString
				tmpAsp_Email = dr(0)("Email").ToString
				tmpAsp_Geburtstag = dr(0)("Geburtstag").ToString
			End If
		End Using

		Dim tmpText As New Text.StringBuilder

		' Headline and suffix are only added when UsePrefixSuffix is False; E_View2 passes True
		' and gets the bare link.
		If UsePrefixSuffix = False Then
			tmpText.Append(tmpHeadLine & vbCrLf)
		End If
		tmpText.Append("<a href=""")
		tmpText.Append(tmpWebName)
		' The two numbers are appended as given, while every later value goes through URLEncode.
		' Example: altatecNumber 12 and aspNumber 7 give 'emisnr=12&aspnr=7'.
		tmpText.Append("emisnr=" & altatecNumber)
		tmpText.Append("&aspnr=" & aspNumber)

		tmpText.Append("&abs=" & URLEncode(tmpAbs))
		tmpText.Append("&fb1=" & URLEncode(tmpAdr_FB1))
		tmpText.Append("&fb2=" & URLEncode(tmpAdr_FB2))
		tmpText.Append("&fb3=" & URLEncode(tmpAdr_FB3))
		tmpText.Append("&strasse=" & URLEncode(tmpAdr_Strasse))
		tmpText.Append("&plz=" & URLEncode(tmpAdr_PLZ))
		tmpText.Append("&ort=" & URLEncode(tmpAdr_Ort))
		tmpText.Append("&land=" & URLEncode(tmpAdr_Land))
		tmpText.Append("&pfach=" & URLEncode(tmpAdr_Pfach))
		tmpText.Append("&pfach_plz=" & URLEncode(tmpAdr_Pfach_PLZ))
		tmpText.Append("&tel=" & URLEncode(tmpAdr_Tel))
		tmpText.Append("&fax=" & URLEncode(tmpAdr_Fax))
		tmpText.Append("&email=" & URLEncode(tmpAdr_Email))
		tmpText.Append("&www=" & URLEncode(tmpAdr_Internet))
		tmpText.Append("&ustid=" & URLEncode(tmpAdr_USTID))

		tmpText.Append("&a_anrede=" & URLEncode(tmpAsp_Anrede))
		tmpText.Append("&a_vorname=" & URLEncode(tmpAsp_Vorname))
		tmpText.Append("&a_nachname=" & URLEncode(tmpAsp_Nachname))
		tmpText.Append("&a_titel=" & URLEncode(tmpAsp_Titel))
		tmpText.Append("&a_funktion=" & URLEncode(tmpAsp_Funktion))
		tmpText.Append("&a_abteilung=" & URLEncode(tmpAsp_Abteilung))
		tmpText.Append("&a_tel=" & URLEncode(tmpAsp_Telefon))
		tmpText.Append("&a_mobil=" & URLEncode(tmpAsp_Mobil))
		tmpText.Append("&a_fax=" & URLEncode(tmpAsp_Fax))
		tmpText.Append("&a_email=" & URLEncode(tmpAsp_Email))
		tmpText.Append("&a_geb=" & URLEncode(tmpAsp_Geburtstag))
		' Closes the href and the opening tag; with NurVorIMGSCR_JN set the text ends here,
		' without link content, closing tag or suffix.
		tmpText.Append("""> ")

		If NurVorIMGSCR_JN = False Then
			' useSmallImage picks the small graphic, otherwise the large one; when the chosen one
			' resolved to nothing, the link text is shown instead.
			If useSmallImage Then
				If tmpLinkFileSmall <> "" Then
					tmpText.Append(tmpLinkFileSmall)
				Else
					tmpText.Append(tmpLinkName)
				End If

			Else
				If tmpLinkFile <> "" Then
					tmpText.Append(tmpLinkFile)
				Else
					tmpText.Append(tmpLinkName)
				End If
			End If

			tmpText.Append("</a>")
			If UsePrefixSuffix = False Then
				tmpText.Append(vbCrLf & tmpSuffix)
			End If
		End If

		Return tmpText.ToString
	End Function

	''' <summary>
	''' Turns text into a numeric SQL literal by parsing it as a 64-bit integer with invariant
	''' culture and integer style, which allows surrounding whitespace and a leading sign. ' 42 '
	''' gives '42' and '-3' gives '-3', while '', '4a', '1.5' or a value beyond Long give the
	''' literal NULL, and a comparison with NULL matches no row.
	''' </summary>
	Private Shared Function toSqlNumber(ByVal value As String) As String
		Dim number As Long
		If Long.TryParse(value, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, number) Then
			Return number.ToString(Globalization.CultureInfo.InvariantCulture)
		End If
		Return "NULL"
	End Function

	''' <summary>
	''' Percent-encodes everything except ASCII letters and digits, one character at a time. Codes
	''' come from Asc, which uses the current ANSI code page, and are written in hex. Example:
	''' 'a.b@c d' becomes 'a%2Eb%40c%20d', or 'a%2Eb%40c+d' with usePlusRatherThanHexForSpace. An
	''' empty string gives an empty result.
	''' </summary>
	Public Shared Function URLEncode(ByVal data As String, Optional ByVal usePlusRatherThanHexForSpace As Boolean = False) As String
		Dim safe As String = ""
		Dim i As Integer

		' Mid counts from 1, hence the loop from 1 to Length.
		For i = 1 To data.Length

			Dim AscValue As Integer = Asc(Mid(data, i, 1))

			If _
				((AscValue >= Asc("0"c)) And (AscValue <= Asc("9"c))) _
			 Or ((AscValue >= Asc("A"c)) And (AscValue <= Asc("Z"c))) _
			 Or ((AscValue >= Asc("a"c)) And (AscValue <= Asc("z"c))) Then

				safe &= Mid(data, i, 1)

			ElseIf AscValue = Asc(" "c) Then

				If usePlusRatherThanHexForSpace = True Then
					safe &= "+"
				Else
					' Hex(32) is already two digits, '20', so no padding is needed here.
					safe &= "%" & Hex(Asc(" "))
				End If

			Else

				' PadLeft keeps codes below 16 at two digits, e.g. a tab (9) becomes %09.
				safe &= "%" & Hex(Asc(Mid(data, i, 1))).PadLeft(2, "0"c)

			End If
		Next

		URLEncode = safe
	End Function

	''' <summary>
	''' Konvertiert HTML in einfachten Text!
	''' </summary>
	''' <param name="html"></param>
	''' <returns></returns>
	Public Shared Function HtmlToText(ByVal html As String) As String
		' Parses the HTML with the MSHTML COM document and returns the text of its body, so the
		' markup is dropped and only the text content remains.
		Dim doc As mshtml.IHTMLDocument2 = New mshtml.HTMLDocument
		' IHTMLDocument2.write takes a parameter array, so the string is wrapped in an Object
		' array.
		doc.write(New Object() {html})

		Return doc.body.outerText
	End Function

	''' <summary>
	''' Erstelllt eine Email Backup DB Datensatz
	''' </summary>
	''' <param name="subject"></param>
	''' <param name="projectNumber"></param>
	''' <param name="permissionLevel"></param>
	''' <param name="eTo"></param>
	''' <param name="eCc"></param>
	''' <param name="eBCc"></param>
	''' <param name="content"></param>
	''' <param name="asp"></param>
	Public Shared Sub MakeBackup(ByVal subject As String, ByVal projectNumber As String, ByVal permissionLevel As Integer, ByVal eTo As String, ByVal eCc As String, ByVal eBcc As String, ByVal content As String, ByVal asp As String)
		' iErrlinecount records how far the method got; the Catch writes it into the error log to
		' locate a failure.
		Dim iErrlinecount As String = ""
		Try

			' Backup rows are marked per user by ALTATECNummer -99999999 and ePfad 'Backup', oldest
			' first by Uhrzeit.
			Dim strSQL As String = "SELECT Nummer, ALTATECNummer, Anwender, ProjektNummer, SicherheitsStufe, eFrom, eReturnPath, eReplyTo, ePfad, " & _
								"UnGelesenJN, COMPUTER, Status, Betreff, ASP, ASPNr, Ue50, Uhrzeit, " & _
								"Profilname, SpamPrio, DruckArt, eDate, eTo, eCc, eBCc, eText, eHTMLText From Korrespondenz where " & _
								"Anwender='" & Replace(altatecClass.Username, "'", "''") & "' And ALTATECNummer=-99999999 And ePfad='Backup' Order By Uhrzeit;"

			Dim dr As DataRow = Nothing
			iErrlinecount = "100"
			Dim fehler As String = ""
			iErrlinecount = "101"
			Using dt As DataTable = altatecClass.getDataTable(strSQL, fehler)
				iErrlinecount = "102"
				If Not dt Is Nothing Then
					iErrlinecount = "103"
					' Keeps at most 100 backup rows per user. Below 100 a new row is made; at 100
					' or more the first row, the oldest by Uhrzeit, is reused. The update below
					' sets its Uhrzeit to Now, so the next call picks the next oldest and the rows
					' rotate like a ring.
					If dt.Rows.Count < 100 Then
						iErrlinecount = "104"
						' NewRow only gives an in-memory row that carries the allocated Nummer;
						' the database row comes from the INSERT further down.
						dr = dt.NewRow
						iErrlinecount = "105"
						' getZählerID supplies the next Korrespondenz number; the same value is
						' used in the INSERT and as the key of the UPDATE.
						dr("Nummer") = altatecClass.getZählerID("Korrespondenz")
						iErrlinecount = "106"
						dr("ALTATECNummer") = -99999999
						iErrlinecount = "107"
						dr("Anwender") = altatecClass.Username
						iErrlinecount = "108"
						dt.Rows.Add(dr)
						' The new backup row is stored at once; the update below fills it.
						Using con As New MySql.Data.MySqlClient.MySqlConnection(altatecClass.DB_ConnString), cmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO korrespondenz (Nummer, ALTATECNummer, Anwender) VALUES (@n, -99999999, @u);", con)
							' Values are passed as parameters, so the user name needs no quote
							' doubling here.
							cmd.Parameters.AddWithValue("@n", dr("Nummer")) : cmd.Parameters.AddWithValue("@u", altatecClass.Username)
							con.Open() : cmd.ExecuteNonQuery()
						End Using
						iErrlinecount = "109"
					Else
						iErrlinecount = "110"
						dr = dt(0)
						iErrlinecount = "111"
					End If
					iErrlinecount = "112"
				End If
				iErrlinecount = "113"
				' The column values for the UPDATE, each built from a code, a column name and a
				' value, which MakeUpdateString joins into one statement keyed on Nummer. eText
				' and Bemerkungen get the plain text from HtmlToText, eHTMLText keeps the original
				' HTML.
				Dim values As String() =
					{
						altatecClass.MakeSQLSubString("T", "Betreff", subject),
						altatecClass.MakeSQLSubString("DZ", "Uhrzeit", Now),
						altatecClass.MakeSQLSubString("T", "Projektnummer", projectNumber),
						altatecClass.MakeSQLSubString("L", "SicherheitsStufe", permissionLevel),
						altatecClass.MakeSQLSubString("T", "ePfad", "Backup"),
						altatecClass.MakeSQLSubString("L", "UnGelesenJN", 0),
						altatecClass.MakeSQLSubString("T", "COMPUTER", altatecClass.Computer),
						altatecClass.MakeSQLSubString("T", "STATUS", "Backup"),
						altatecClass.MakeSQLSubString("L", "SpamPrio", 0),
						altatecClass.MakeSQLSubString("T", "DruckArt", "E"),
						altatecClass.MakeSQLSubString("T", "KZ", "EA"),
						altatecClass.MakeSQLSubString("T", "eTo", eTo),
						altatecClass.MakeSQLSubString("T", "eCc", eCc),
						altatecClass.MakeSQLSubString("T", "eBCc", eBcc),
						altatecClass.MakeSQLSubString("T", "eText", HtmlToText(Trim(content))),
						altatecClass.MakeSQLSubString("T", "Bemerkungen", HtmlToText(Trim(content))),
						altatecClass.MakeSQLSubString("T", "eHTMLText", content),
						altatecClass.MakeSQLSubString("T", "ASP", asp),
						altatecClass.MakeSQLSubString("T", "ASPNr", altatecClass.gASPNummer)
					}

				iErrlinecount = "114"

				Dim strNumber As String = dr("Nummer")
				iErrlinecount = "115"
				' SQLExecute returns an error text; a non-blank one is only logged, while an
				' exception reaches the Catch and is also shown to the user.
				Dim err As String = altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", values, "Nummer", strNumber), "", False)
				If err.Trim <> "" Then
					altatecClass.WriteLog("Fehler MakeBackup!", err, "emailsenden.net", True)
				End If

			End Using
		Catch ex As Exception
			altatecClass.MsgBox2(altatecClass.getErr(ex))
			altatecClass.WriteErrLog(ex, "emailsenden.net", "MakeBackup Zeile: " & iErrlinecount)
		End Try
	End Sub

	''' <summary>
	''' Ersetzen von Text in eMail entwürfen
	''' </summary>
	''' <param name="source"></param>
	''' <param name="ticketNumber"></param>
	''' <param name="aspNumber"></param>
	''' <param name="aspName"></param>
	''' <param name="altatecNumber"></param>
	''' <param name="was"></param>
	''' <returns></returns>
	Public Shared Function ReplaceValuesInString(ByVal source As String, ByVal ticketNumber As String, ByVal aspNumber As String, ByVal aspName As String, ByVal altatecNumber As String, ByRef was As String) As String
		' Only the LANTELIX variant replaces anything, and only one placeholder per call:
		' @@UPDATE@@ wins over @@UPDATELINK@@. Matching ignores case. In every other case, or
		' after an exception, source is returned unchanged and was is left as it was.
		Dim tmpText As String = source

		Try
			Dim replaceText As String = ""
			Select Case brinoFen.altatecClass.gAnpassungsnummer
				Case "LANTELIX"
					If source.ToUpper.IndexOf("@@UPDATE@@") > -1 Then
						replaceText = "<a href="""
						' Only aspName is URL-encoded; the three numbers go into the query string
						' as given.
						replaceText &= "http://www.vendor.example/zwischenupdate-anfordern/"
						replaceText &= "?altatec_nr=" & altatecNumber
						replaceText &= "&asp_id=" & aspNumber
						replaceText &= "&ticket_nummer=" & ticketNumber
						replaceText &= "&asp_name=" & URLEncode(aspName)
						replaceText &= """ target=""_blank""> "
						replaceText &= "<img src=""" & altatecClass.gWAVPfad & "update_anfordern.jpg"" title=""Update anfordern"" alt=""Update anfordern"" style=""border-style: none""/></a>"

						'Flag Updatejn Setzen 
						altatecClass.SQLExecute("UPDATE ticket SET UpdateJN=-1 WHERE Nummer=" & toSqlNumber(ticketNumber) & ";", "")

						' The ticket's UpdateJN was set to -1 just before, ahead of the text
						' replacement; a non-numeric ticket number becomes NULL and updates no
						' ticket.
						was = "Updateformular"
						' Replace with vbTextCompare replaces every occurrence regardless of case,
						' matching the ToUpper test.
						Return Replace(source, "@@UPDATE@@", replaceText, , , vbTextCompare)

					ElseIf source.ToUpper.IndexOf("@@UPDATELINK@@") > -1 Then
						Dim downloadLink As String = ""
						' The download link is read from the Kundenstatus field of address 163;
						' without that row a fixed vendor page is used. A null field makes CType
						' throw, and the Catch then returns source unchanged.
						Dim sSQLSKundenStatus As String = "SELECT `Kundenstatus` FROM `adressen` WHERE `ALTATECNummer`=163;"
						Dim sErrKundenStatus As String = ""
						Using drKundenstatus As DataTable = altatecClass.getDataTable(sSQLSKundenStatus, sErrKundenStatus)
							If Not drKundenstatus Is Nothing AndAlso drKundenstatus.Rows.Count > 0 Then
								downloadLink = CType(drKundenstatus(0)("Kundenstatus"), String)
							Else
								downloadLink = "http://vendor.example"
							End If
						End Using
						was = "Updatelink"
						Return Replace(source, "@@UPDATELINK@@", "<a href=""" & downloadLink & """><img src=""" & altatecClass.gWAVPfad & "update_download.jpg"" title=""Update Download"" alt=""Update Download"" style=""border-style: none""/></a>", , , vbTextCompare)
					End If
			End Select
		Catch ex As Exception
		End Try

		Return tmpText
	End Function

	''' <summary>
	''' Stores one address in Gruppen as group 'EmailAddi', owned by the current user through
	''' GruppennameE, but only when that user has no row with the same address yet; a null table
	''' inserts nothing.
	''' </summary>
	Private Shared Sub addOneEmailAddi(ByVal address As String)
		Dim strSQL As String =
				"SELECT Nummer, Gruppe, Gruppenname, GruppennameE " & _
				"From Gruppen"

		strSQL &= _
				" where Gruppe='EmailAddi' And Gruppenname='" & Replace(address, "'", "''") & "' And GruppennameE='" & Replace(altatecClass.Username, "'", "''") & "';"

		Dim fehler As String = ""
		Using dt As DataTable = altatecClass.getDataTable(strSQL, fehler)

			If Not dt Is Nothing Then
				If dt.Rows.Count = 0 Then
					' A new Gruppen number is taken only when an insert will really happen.
					Dim iGruppe As Long = altatecClass.getZählerID("Gruppen")


					Dim values As String() =
							{
								altatecClass.MakeSQLSubString("L", "Nummer", iGruppe),
								altatecClass.MakeSQLSubString("T", "Gruppe", "EmailAddi"),
								altatecClass.MakeSQLSubString("T", "Gruppenname", address),
								altatecClass.MakeSQLSubString("T", "GruppennameE", altatecClass.Username)
							}

					altatecClass.SQLExecute(altatecClass.MakeInsertString("Gruppen", values), "", False)

				End If


			End If
		End Using


	End Sub

	''' <summary>
	''' Check email for duplicates
	''' </summary>
	''' <param name="address"></param>
	Public Shared Sub AddEmailAddi(ByVal address As String)
		' Splits a ';'-separated list and stores each trimmed part. Example: 'a@x; b@y;' stores
		' 'a@x', then ' b@y' trimmed to 'b@y', and the empty rest after the last ';' is skipped.
		' Any exception, including one from a null address, ends the work silently, with earlier
		' parts already stored.
		Try
			If address.IndexOf(";") <> 0 Then

				While address.IndexOf(";") > -1
					addOneEmailAddi(Trim(Left(address, InStr(1, address, ";") - 1)))
					' Right drops the part just handled together with its ';', so 'a@x; b@y;'
					' becomes ' b@y;'.
					address = Right(address, Len(address) - InStr(1, address, ";"))
				End While
				If address.Trim <> "" Then addOneEmailAddi(Trim(address))

			Else
				addOneEmailAddi(Trim(address))
			End If
		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' Builds the final HTML body: picks the language from the address, works out a closing
	''' greeting, appends it as textType says, wraps everything in the sender account's template,
	''' fills the address-check placeholder and turns cid references into local image paths. Any
	''' exception returns what tmpText holds at that moment, which is empty before the template
	''' step.
	''' </summary>
	Public Shared Function E_View2(ByVal html As String, ByVal userMailAccount As String, ByVal altatecNumber As String, ByVal textType As Integer, Optional ByVal aspNumber As String = "") As String
		Dim tmpText As String = ""
		Dim sVorlage As String = ""
		Dim sGruss As String = ""

		Try
			Dim i As Integer
			' Images come from the Standardprofil subfolder when it exists, else from gWAVPfad
			' itself; the added backslash lets file names be appended directly.
			Dim Standardprofil As String = IO.Path.Combine(altatecClass.gWAVPfad, "Standardprofil")
			If Not altatecClass.DirExists(Standardprofil, False) Then
				Standardprofil = altatecClass.gWAVPfad
			Else
				Standardprofil &= "\"
			End If
			Dim Adressenausgang As Boolean = True


			Dim sSpr As String = ""

			Dim strSQL As String = "SELECT BasisNr From Adressen WHERE ALTATECNummer=" & toSqlNumber(altatecNumber) & ";"

			Dim fehler As String = ""

			Using dr As DataTable = altatecClass.getDataTable(strSQL, fehler)
				If Not dr Is Nothing Then
					If dr.Rows.Count > 0 Then

						' Adressenausgang stays True when no address row matches. This includes a
						' non-numeric altatecNumber, which becomes NULL.
						Adressenausgang = False
						sSpr = dr(0)("BasisNr").ToString
					End If
				End If
			End Using

			' An empty BasisNr or 'Deutsch' in any case selects German, every other value English;
			' the choice decides both the fallback greeting and the template columns.
			If sSpr = "" Or sSpr.ToUpper = "DEUTSCH" Then
				sSpr = "Deutsch"
			Else
				sSpr = "Englisch"
			End If

			Dim tmpMFG As String = ""

			' The greeting is worked out only when registry value MFG is 1, otherwise tmpMFG stays
			' empty. The current contact's own greeting (gASPNummer) wins, then the
			' language-specific registry text, then the fixed German default.
			If IIf(altatecClass.getREG("MFG", "1") = 1, True, False) Then

				tmpMFG = altatecClass.getASPAnredeGruss(altatecClass.gASPNummer)
				If tmpMFG.Trim = "" Then
					tmpMFG = IIf(sSpr = "Deutsch", altatecClass.getREG("MFGText", "Mit freundlichen Grüßen"), altatecClass.getREG("MFGTextE", "Kind Regards"))
				End If

				If tmpMFG.Trim = "" Then
					tmpMFG = "Mit freundlichen Grüßen"
				End If
			End If

			Dim tmpOrt As String = ""
			Select Case altatecClass.gAnpassungsnummer
				Case "LANTELIX"
					' LANTELIX only, and only while the greeting is still the default German text:
					' a random row of group 'MFG-Texte' may replace it.
					If tmpMFG = "Mit freundlichen Grüßen" Then

						strSQL = "Select Ort from Adressen Where ALTATECNummer=" & toSqlNumber(altatecNumber) & ";"
						Using dr As DataTable = altatecClass.getDataTable(strSQL, fehler)

							If Not dr Is Nothing Then
								If dr.Rows.Count > 0 Then
									tmpOrt = dr(0)("Ort").ToString
								End If
							End If
						End Using
						' Builds an OR list of the Name1 categories that apply today. 'Immer' is
						' always present, so the list is never empty and the trailing ' Or ' is
						' always cut off. On the 20th of December both the '01.12-20.12' and the
						' '20.12-24.12' rows qualify.
						strSQL = "SELECT Gruppenname From gruppen WHERE "
						strSQL &= "Gruppe='MFG-Texte' AND ("
						strSQL &= "Name1='Immer' Or "
						' 'Immer mit Ort' applies only for a town longer than three characters
						' that differs, ignoring case, from the company's own town.
						If tmpOrt.Length > 3 Then
							If tmpOrt.ToUpper <> altatecClass.gFirmaOrt.ToUpper Then strSQL &= "Name1='Immer mit Ort' Or "
						End If


						Dim dtmNow As Date = Now()
						Dim dtmC As String
						dtmC = System.DateTime.Now.ToString("dd.MM.yyyy")

						' With Monday as first day, Weekday gives 1 for Monday and 5 for Friday.
						If Weekday(dtmNow, FirstDayOfWeek.Monday) = 1 Then strSQL &= "Name1='Montag' Or "
						If Weekday(dtmNow, FirstDayOfWeek.Monday) = 5 Then strSQL &= "Name1='Freitag' Or "

						' The first five characters of the date, day and month, are matched
						' against the listed ranges.
						Select Case Left(dtmC, 5)
							Case "01.12", "02.12", "03.12", "04.12", "05.12", "06.12", "07.12", "08.12", "09.12", "10.12", "11.12", "12.12", "13.12", "14.12", "15.12", "16.12", "17.12", "18.12", "19.12", "20.12"
								strSQL &= "Name1='01.12-20.12' Or "
						End Select

						Select Case Left(dtmC, 5)
							Case "20.12", "21.12", "22.12", "23.12", "24.12"
								strSQL &= "Name1='20.12-24.12' Or "
						End Select

						Select Case Left(dtmC, 5)
							Case "25.12", "26.12", "27.12", "28.12", "29.12", "30.12", "31.12"
								strSQL &= "Name1='25.12-31.12' Or "
						End Select

						Select Case Left(dtmC, 5)
							Case "01.01", "02.01", "03.01", "04.01", "05.01"
								strSQL &= "Name1='01.01-05.01' Or "
						End Select


						If Right(strSQL, 4) = " Or " Then
							strSQL = Left(strSQL, Len(strSQL) - 4)
						End If
						strSQL &= ");"
						Using dr As DataTable = altatecClass.getDataTable(strSQL, fehler)
							If Not dr Is Nothing Then
								If dr.Rows.Count > 0 Then
									Randomize()
									' Picks row iRnd between 1 and Count: Int((Count+1)*Rnd()+1)
									' can reach Count+1, which is clamped to Count. Example with 3
									' rows: 1 to 4 are equally likely and 4 becomes 3, so the last
									' row is taken half the time and each other a quarter.
									Dim iRnd As Integer = Int(((dr.Rows.Count + 1) * Rnd()) + 1)
									If iRnd > dr.Rows.Count Then iRnd = dr.Rows.Count

									Dim iCount As Integer = 0

									For Each drow In dr.Rows
										iCount += 1
										If iCount = iRnd Then
											' A blank Gruppenname keeps the default greeting;
											' otherwise ##Ort## in the chosen text is replaced
											' with the address's town.
											If String.IsNullOrEmpty(drow("Gruppenname").ToString.Trim) = True Then
												Exit For
											Else
												tmpMFG = Replace(drow("Gruppenname") & "", "##Ort##", tmpOrt)
												Exit For
											End If

										End If
									Next
								End If
							End If
						End Using
					End If
			End Select


			' 1 appends the greeting after two breaks and 2 after four breaks. 3 replaces the
			' first occurrence of gMFGText (LANTELIX only). 4 appends gAnrede and the greeting
			' unless switched off in the registry. 5 leaves the body as it is.
			Select Case textType
				Case 1 'STANDARD
					html = html & "<BR><BR>" & tmpMFG
				Case 2 'BUTTONS UNTEN
					html = html & "<BR><BR><BR><BR>" & tmpMFG
				Case 3
					Select Case altatecClass.gAnpassungsnummer
						Case "LANTELIX"
							If Trim(tmpMFG) <> "" Then html = Replace(html, altatecClass.gMFGText, tmpMFG & "<BR><BR>", , 1, vbTextCompare)
					End Select
				Case 4 'Hauptbereich
					If altatecClass.getREG("ZumSchlussKeinSgDuH_und_MFG_JN", "0") = "0" Then
						If altatecClass.getREG("MFG", "1") = "1" Then
							html = html & altatecClass.gAnrede & "<BR><BR><BR><BR>" & tmpMFG
						Else
							html = html & altatecClass.gAnrede & "<BR><BR><BR><BR>"
						End If
					End If
				Case 5

			End Select

			' An account name in the 'Ort | Land' form from getMailAccountName is split again, so
			' 'Zentrale | Deutschland' gives Ort 'Zentrale' and Land 'Deutschland'; any other name
			' is matched against Ort alone.
			If userMailAccount.Contains(" | ") Then
				Dim m() As String = userMailAccount.Split("|"c)
				strSQL = "Select SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 from Gruppen Where Gruppe='POP3' AND Ort='" & Replace(m(0).Trim, "'", "''") & "' AND Land ='" & Replace(m(1).Trim, "'", "''") & "';"
			Else
				strSQL = "Select SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 from Gruppen Where Gruppe='POP3' AND Ort='" & Replace(userMailAccount, "'", "''") & "';"
			End If

			Using dr As DataTable = altatecClass.getDataTable(strSQL, fehler)
				If Not dr Is Nothing Then
					If dr.Rows.Count > 0 Then

						' German uses SonstigesMemo01 as template and 02 as closing block, English
						' 03 and 04; only the first matching row counts.
						If sSpr = "Deutsch" Then
							sVorlage = dr(0)("SonstigesMemo01").ToString
							sGruss = dr(0)("SonstigesMemo02").ToString
						Else
							sVorlage = dr(0)("SonstigesMemo03").ToString
							sGruss = dr(0)("SonstigesMemo04").ToString
						End If
					Else

						' No account matched by Ort: the same value is tried against the TEMP
						' column, and when that finds nothing too, template and closing block stay
						' empty.
						strSQL = "Select SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 from Gruppen Where "
						strSQL &= "Gruppe='POP3' AND "
						strSQL &= "TEMP='" & Replace(userMailAccount, "'", "''") & "';"
						Using dr2 As DataTable = altatecClass.getDataTable(strSQL, fehler)
							If Not dr2 Is Nothing Then
								If dr2.Rows.Count = 0 Then
								Else
									If sSpr = "Deutsch" Then
										sVorlage = dr2(0)("SonstigesMemo01").ToString
										sGruss = dr2(0)("SonstigesMemo02").ToString
									Else
										sVorlage = dr2(0)("SonstigesMemo03").ToString
										sGruss = dr2(0)("SonstigesMemo04").ToString
									End If

								End If
							End If
						End Using
					End If
				End If
			End Using
			' A template without the text placeholder, or a missing one, gets the body in front of it.
			If InStr(1, sVorlage, "@#@Text@#@", CompareMethod.Binary) = 0 Then sVorlage = "@#@Text@#@" & sVorlage
			Select Case altatecClass.gAnpassungsnummer
				Case "LANTELIX"
					' Random.Next(1, 9) returns 1 to 8, so the logo reference becomes one of
					' HTMLEmail1.png to HTMLEmail8.png.
					sVorlage = Replace(sVorlage, "logoink.jpg", "HTMLEmail" & New Random().Next(1, 9) & ".png")
			End Select

			Try
				' A blank body reduces the template to the bare placeholder, so the result is the
				' blank body itself, without template or closing block.
				If html.Trim = "" Then sVorlage = "@#@Text@#@"
			Catch ex As Exception
			End Try

			' Only the first text placeholder gets the body and only the first greeting
			' placeholder gets sGruss; later copies of each are removed.
			tmpText = Replace(sVorlage, "@#@Text@#@", html, , 1)
			tmpText = Replace(tmpText, "@#@Text@#@", "")

			tmpText = Replace(tmpText, "@#@MFG@#@", sGruss, , 1)
			tmpText = Replace(tmpText, "@#@MFG@#@", "")

			' InStr's position serves as the condition, non-zero meaning found. Adressenausgang
			' False means an address row was found at the start.
			If InStr(1, tmpText, "##AdressCheck##", vbBinaryCompare) Then
				If Not Adressenausgang Then
					' The link goes in only for a numeric contact number and a non-empty result;
					' otherwise the placeholder stays in the text. Without an address row the
					' placeholder is removed.
					If IsNumeric(aspNumber) = True Then
						Dim tmpACheck As String = ""

						' True, True asks for the link without headline or suffix, with the small
						' image.
						tmpACheck = getAddressCheckEmailText(altatecNumber, aspNumber, True, True)

						If tmpACheck.Trim <> "" Then
							tmpText = Replace(tmpText, "##AdressCheck##", tmpACheck, , , vbBinaryCompare)
						End If
					End If
				Else
					tmpText = Replace(tmpText, "##AdressCheck##", "", , , vbBinaryCompare)
				End If
			End If


			' Counts down so higher numbers go first: replacing cid:myident1 before cid:myident12
			' would turn the latter into the path of image 1 followed by '2'. For each number the
			' first of jpg, bmp, tif and gif found in Standardprofil wins; with none found the cid
			' reference stays.
			For i = 20 To 1 Step -1
				If InStr(1, tmpText, "cid:myident" & i) Then
					If altatecClass.FileExists(Standardprofil & "HTMLEmail" & i & ".jpg") = True Then
						tmpText = Replace(tmpText, "cid:myident" & i, Standardprofil & "HTMLEmail" & i & ".jpg", , , vbBinaryCompare)
					ElseIf altatecClass.FileExists(Standardprofil & "HTMLEmail" & i & ".bmp") = True Then
						tmpText = Replace(tmpText, "cid:myident" & i, Standardprofil & "HTMLEmail" & i & ".bmp", , , vbBinaryCompare)
					ElseIf altatecClass.FileExists(Standardprofil & "HTMLEmail" & i & ".tif") = True Then
						tmpText = Replace(tmpText, "cid:myident" & i, Standardprofil & "HTMLEmail" & i & ".tif", , , vbBinaryCompare)
					ElseIf altatecClass.FileExists(Standardprofil & "HTMLEmail" & i & ".gif") = True Then
						tmpText = Replace(tmpText, "cid:myident" & i, Standardprofil & "HTMLEmail" & i & ".gif", , , vbBinaryCompare)
					End If
				End If
			Next
		Catch ex As Exception
		End Try
		Return tmpText
	End Function

	Public Shared Function IsValidEmailFormat(ByVal s As String) As Boolean
		Try
			Dim t As New System.Net.Mail.MailAddress(s)
			Return True
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' Prefers the user's first POP3 account flagged dblSonstigesP05=-1 in Gruppennummer order,
	''' then the first account of any flag, and returns that row's URL value.
	''' </summary>
	Private Shared Function getEmailFromGruppen(ByVal sUsername As String) As String
		Dim sUserEmailAdr As String = ""

		Dim sSQL As String = "SELECT URL FROM gruppen Where " & _
		   "Gruppe='POP3' And " & _
		   "dblSonstigesP05=-1 And " & _
		  "TEMP='" & Replace(sUsername, "'", "''") & "' " & _
		  "ORDER BY Gruppennummer;"

		Dim sErr As String = ""
		Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)

			If dr IsNot Nothing Then
				If dr.Rows.Count > 0 Then
					sUserEmailAdr = dr(0)("URL").ToString
				End If
			End If
		End Using

		If sUserEmailAdr.Trim = "" Then
			sSQL = "SELECT URL FROM gruppen Where Gruppe='POP3' And TEMP='" & Replace(sUsername, "'", "''") & "' ORDER BY Gruppennummer;"
			Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)
				If dr IsNot Nothing Then
					If dr.Rows.Count > 0 Then
						sUserEmailAdr = dr(0)("URL").ToString
					End If
				End If
			End Using
		End If
		If sUserEmailAdr.Contains(":") Then sUserEmailAdr = sUserEmailAdr.Substring(0, sUserEmailAdr.Length - sUserEmailAdr.IndexOf(":"))
		Return sUserEmailAdr
	End Function

	''' <summary>
	''' Reads UserEMail from S_User for an exact user name; an unknown user gives an empty string.
	''' </summary>
	Private Shared Function getEmailFromS_User(ByVal sUsername As String) As String
		Dim sUserEmailAdr As String = ""

		Dim sSQL As String = "SELECT UserEMail From S_User WHERE Username='" & Replace(sUsername, "'", "''") & "';"

		Dim sErr As String = ""
		Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)

			If dr IsNot Nothing Then
				If dr.Rows.Count > 0 Then
					sUserEmailAdr = dr(0)("UserEMail").ToString
				End If
			End If
		End Using

		Return sUserEmailAdr
	End Function


	''' <summary>
	''' Sendet eine Mail!
	''' </summary>
	''' <param name="mail">Mail Object</param>
	''' <param name="attachments">Liste mit Attachments</param>
	''' <param name="bEntwurf">Entwurf?</param>
	''' <param name="bOeffnen">Nach dem Senden Öffnen?</param>
	''' <param name="SendeDatum"></param>
	''' <param name="HTMLText">HTMLText</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function E_Send(ByVal mail As Mail, ByVal attachments As System.Collections.ObjectModel.ObservableCollection(Of ListBoxAttachmentItem), ByVal bEntwurf As Boolean, ByVal bOeffnen As Boolean, ByVal SendeDatum As String, ByVal HTMLText As String) As Boolean
		' Copies local images named in double-quoted src attributes into a folder per month and
		' correspondence number, and rewrites those references in a copy of the HTML to bare file
		' names. Then the recipient lists are normalised and, without a current address, the
		' address is looked up from the To list. There is no Try, so a failing copy or directory
		' call reaches the caller.
		Dim imageString As String = ""
		Dim position As Integer = 0
		Dim HTMLText1 As String = ""
		Dim STRSRC As String = ""
		Dim ImageCount As Integer = 0
		Dim attachment As String = ""
		Dim extendedoptions As String = ""
		Dim MailAttachment As String = ""
		Dim ALTATECNummer As Long = 0

		' The result is assigned only here, so a normal return is always True.
		E_Send = True
		HTMLText1 = Replace(HTMLText, vbCrLf, "[% newline %]")
		HTMLText1 = Replace(HTMLText1, "file:///", "")
		HTMLText = Replace(HTMLText, "file:///", "")

		' Path.Combine with the empty extendedoptions returns the second part, so the folder
		' 'yyyy_MM\<number>' is relative to the process's current directory.
		Dim pfad As String = System.IO.Path.Combine(extendedoptions, DateTime.Now.ToString("yyyy_MM"))
		If Not System.IO.Directory.Exists(pfad) Then System.IO.Directory.CreateDirectory(pfad)
		pfad = System.IO.Path.Combine(pfad, CStr(mail.CorrespondenceNumber))
		If Not System.IO.Directory.Exists(pfad) Then System.IO.Directory.CreateDirectory(pfad)
		position = 1
		imageString = HTMLText

		' Walks through each 'SRC=' of the original text; ImageCount ends the loop after 1000
		' hits.
		While imageString.ToUpper.IndexOf("SRC=", position) <> -1
			ImageCount = ImageCount + 1
			If ImageCount > 1000 Then Exit While
			' Only a double-quoted src is read; a single-quoted or unquoted one is skipped.
			If Mid(imageString, InStr(position, UCase(imageString), "SRC=") + 4, 1) = Chr(34) Then
			' Takes the text after SRC=" up to the next quote, so src="C:\img\logo 1.jpg" gives
			' 'C:\img\logo 1.jpg'. A leading '..' is replaced by 'Z:', turning '../img/a.jpg' into
			' 'Z:/img/a.jpg'.
			STRSRC = Right(imageString, Len(imageString) - InStr(position, UCase(imageString), "SRC=") - 4)
			STRSRC = Left(STRSRC, InStr(1, STRSRC, Chr(34)) - 1)
			If Left(STRSRC, 2) = ".." Then STRSRC = "Z:" & Right(STRSRC, Len(STRSRC) - 2)

			' Web addresses are left alone. Local files outside gWAVPfad are copied into the mail
			' folder under their name with spaces removed; files under gWAVPfad are not copied.
			If InStr(STRSRC, "http://") = 0 And InStr(STRSRC, "https://") = 0 Then
				If InStr(STRSRC, altatecClass.gWAVPfad) = 0 Then
					Dim imageNameOrg As String = IO.Path.GetFileName(STRSRC).Replace(" ", "")
					Dim imageFilename As String = IO.Path.Combine(pfad, imageNameOrg)


					STRSRC = Replace(STRSRC, Chr(34), "")
					STRSRC = Replace(STRSRC, "%20", " ")
					' '%20' is decoded and the about:%%WAVPFAD%% marker expanded before copying,
					' so FileCopy gets a real path.
					STRSRC = STRSRC.Replace("about:%%WAVPFAD%%", altatecClass.gWAVPfad)

					FileCopy(STRSRC, imageFilename)

					Replace(Replace(LCase(imageNameOrg), "htmlemail", ""), ".jpg", "")
				End If

				' The replacements replace the full path, in backslash and slash form, with the
				' part after its last '\' or '/', so the HTML copy names its images by file name
				' only.
				STRSRC = Replace(STRSRC, " ", "%20")
				HTMLText1 = Replace(HTMLText1, STRSRC, Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "/")))
				HTMLText1 = Replace(HTMLText1, STRSRC, Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "\")))
				HTMLText1 = Replace(HTMLText1, Replace(STRSRC, "\", "/"), Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "/")))
				HTMLText1 = Replace(HTMLText1, Replace(STRSRC, "\", "/"), Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "\")))
				HTMLText1 = Replace(HTMLText1, STRSRC, Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "/")))
				HTMLText1 = Replace(HTMLText1, STRSRC, Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "\")))
				STRSRC = Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "\"))
				STRSRC = Right(STRSRC, Len(STRSRC) - InStrRev(STRSRC, "/"))
				HTMLText1 = Replace(HTMLText1, STRSRC, Replace(STRSRC, "%20", "_"))
				STRSRC = Replace(STRSRC, "/", "\")
			End If
			End If
			' Moves the search start just past the 'S' of the current hit so the next SRC= is
			' found.
			position = InStr(position, UCase(imageString), "SRC=") + 1
		End While
		HTMLText1 = Replace(HTMLText1, "[% newline %]", vbCrLf)

		mail.MailTo = mail.MailTo.Trim
		mail.MailCc = mail.MailCc.Trim
		mail.MailBcc = mail.MailBcc.Trim
		' Each list ends in ';' afterwards, e.g. 'a@x' becomes 'a@x;' and an empty list becomes
		' ';'.
		If Right(mail.MailTo, 1) <> ";" Then mail.MailTo = mail.MailTo & ";"
		If Right(mail.MailCc, 1) <> ";" Then mail.MailCc = mail.MailCc & ";"
		If Right(mail.MailBcc, 1) <> ";" Then mail.MailBcc = mail.MailBcc & ";"
		Dim _ASPNummer As Long = 0
		' Without a current address the recipients are looked up. 0 and 999999999 both mean no
		' match; 999999999 is also the ALTATECNummer SendMail stores for mail without an address.
		If altatecClass.gALTATECNummer = "0" Then
			ALTATECNummer = altatecClass.GetAltatecNummerByEmail(mail.MailTo, _ASPNummer, "0")
			If ALTATECNummer <> 0 AndAlso ALTATECNummer <> 999999999 Then
				' gASPNummer changes only on a real match, to the contact number the lookup
				' returned.
				altatecClass.gASPNummer = CStr(_ASPNummer)
			End If
		End If


		If attachment <> "" Then
			attachment = IO.Path.Combine(altatecClass.gWAVPfad, attachment)
			MailAttachment = MailAttachment & attachment & "|"
		Else
			attachment = ""
		End If
		Select Case altatecClass.gAnpassungsnummer
			Case "ADAPTR"
		End Select
	End Function

	''' <summary>
	''' Writes one attachments row per file of the '|' list for correspondence lKorrNummer, then
	''' flags the correspondence with attachmentjn=-1. The loop stops at UBound-1, so the list has
	''' to end with '|': 'a.pdf|b.jpg|' splits into three parts and both files are stored, while
	''' 'a.pdf|b.jpg' stores only a.pdf.
	''' </summary>
	Private Shared Sub KorrAttachments(ByVal lKorrNummer As Long, ByVal sDateien As String, ByVal sPfad As String, ByVal sHTMLText As String)
		' Resume Next skips any failing statement and carries on, so a missing file makes
		' fi.Length fail while the remaining steps for that file, including the insert, still run.
		On Error Resume Next
		Dim aDateien As Object
		Dim i As Integer

		Dim embeddedjn As Boolean = False

		Dim sFilename2 As String

		If Trim(sDateien) = "" Then Exit Sub

		Dim sql As New brinoFen.SQLManager

		Dim strSQL As String = ""
		' With a common folder in sPfad every name is stored with that folder; without it each
		' entry carries its own path, which is split in the second branch.
		If Trim(sPfad) <> "" Then
			' Stores the path relative to the WAV folder, so 'C:\altatec\WAV\Mail\Anhang' becomes
			' '%%WAVPFAD%%Mail\Anhang'. The marker is swapped back for gWAVPfad when the file size
			' is read.
			sPfad = "%%WAVPFAD%%" & Right(sPfad, Len(sPfad) - InStr(UCase(sPfad), "\WAV\") - 4)
			aDateien = Split(sDateien, "|")

			' The loop only runs when this query returns a table; its rows are not read.
			strSQL = "SELECT * FROM attachments Where Nummer=-1;"
			Dim fehler As String = ""

			Using dr As DataTable = altatecClass.getDataTable(strSQL, fehler)
				If Not dr Is Nothing Then

					For i = 0 To UBound(aDateien, 1) - 1
						If Trim(aDateien(i)) <> "" Then
							sql.Add("L", "KorrNummer", lKorrNummer)

							sFilename2 = aDateien(i)

							If InStr(1, sFilename2, ":", 0) <> 0 Then
								sFilename2 = Right(sFilename2, Len(sFilename2) - InStrRev(sFilename2, ":"))
							End If

							sql.Add("T", "Dateiname", sFilename2)

							' The extension after the last '.' in upper case, so 'Bericht.pdf'
							' gives 'PDF'; a name without a dot is stored whole in upper case.
							Dim dateityp As String = UCase(Right(sFilename2, Len(sFilename2) - InStrRev(sFilename2, ".")))
							sql.Add("T", "Dateityp", dateityp)
							If Right(sPfad, 1) <> "\" Then

								sPfad = sPfad & "\"

							End If

							sql.Add("T", "Pfad", sPfad)

							' Position is the index in the list, starting at 0.
							sql.Add("L", "Position", i)

							Dim fi As New System.IO.FileInfo(Replace(sPfad, "%%WAVPFAD%%", altatecClass.gWAVPfad) & sFilename2)

							Dim lngDateigroesse As Long = fi.Length
							sql.Add("L", "Dateigroesse", lngDateigroesse)
							' A file counts as embedded when its name contains one of the fixed
							' image names, case ignored, or, in this branch only, when the name
							' appears in the HTML text.
							embeddedjn = False
							If InStr(1, UCase(sFilename2), "HTMLEMAIL1.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "HTMLEMAIL2.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "HTMLEMAIL3.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "HTMLEMAIL4.JPG") Then
								embeddedjn = True
							End If

							If InStr(1, UCase(sFilename2), "IMAGE001.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "IMAGE002.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "IMAGE003.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "IMAGE004.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, UCase(sFilename2), "IMAGE005.JPG") Then
								embeddedjn = True
							End If
							If InStr(1, sHTMLText, sFilename2, CompareMethod.Text) Then embeddedjn = True
							sql.Add("L", "embeddedjn", embeddedjn)
							sql.Insert("attachments")
						End If
					Next
				End If
			End Using
		Else
			aDateien = Split(sDateien, "|")
			strSQL = "SELECT Nummer FROM attachments Where Nummer=-1;"
			Dim fehler As String = ""

			Using dr As DataTable = altatecClass.getDataTable(strSQL, fehler)
				If Not dr Is Nothing Then
					' Same list rule as in the first branch: the last element, empty after a
					' trailing '|', is not visited.
					For i = 0 To UBound(aDateien, 1) - 1
						Dim tmpSQLPath As String = ""
						Dim tmpSQLName As String = ""
						Dim tmpSQLPathPure As String = ""
						If Trim(aDateien(i)) <> "" Then
							If InStr(UCase(aDateien(i)), "\WAV\") <> 0 Then
								' Example: 'C:\alt\WAV\Mail\a.pdf' gives name 'a.pdf' and path
								' '%%WAVPFAD%%Mail\'; a path without '\WAV\' is stored as it is,
								' split at its last backslash.
								tmpSQLPath = "%%WAVPFAD%%" & Right(aDateien(i), Len(aDateien(i)) - InStr(UCase(aDateien(i)), "\WAV\") - 4)
								tmpSQLName = Right(tmpSQLPath, Len(tmpSQLPath) - InStrRev(tmpSQLPath, "\"))
								tmpSQLPathPure = Left(tmpSQLPath, InStrRev(tmpSQLPath, "\"))
							Else
								tmpSQLName = Right(aDateien(i), Len(aDateien(i)) - InStrRev(aDateien(i), "\"))
								tmpSQLPathPure = Left(aDateien(i), InStrRev(aDateien(i), "\"))
							End If
							If Trim(tmpSQLName) <> "" Then
								sql.Add("L", "KorrNummer", lKorrNummer)
								sql.Add("T", "Dateiname", tmpSQLName)
								Dim dateityp As String = UCase(Right(tmpSQLName, Len(tmpSQLName) - InStrRev(tmpSQLName, ".")))
								sql.Add("T", "Dateityp", dateityp)
								sql.Add("T", "Pfad", tmpSQLPathPure)
								sql.Add("L", "Position", i)

								Dim fi As New System.IO.FileInfo(Replace(tmpSQLPathPure, "%%WAVPFAD%%", altatecClass.gWAVPfad) & tmpSQLName)
								Dim lngDateigroesse As Long = fi.Length

								sql.Add("L", "Dateigroesse", lngDateigroesse)

								embeddedjn = False

								If InStr(1, UCase(aDateien(i)), "HTMLEMAIL1.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "HTMLEMAIL2.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "HTMLEMAIL3.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "HTMLEMAIL4.JPG") Then
									embeddedjn = True
								End If

								If InStr(1, UCase(aDateien(i)), "IMAGE001.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "IMAGE002.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "IMAGE003.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "IMAGE004.JPG") Then
									embeddedjn = True
								End If
								If InStr(1, UCase(aDateien(i)), "IMAGE005.JPG") Then
									embeddedjn = True
								End If
								sql.Add("L", "embeddedjn", embeddedjn)
								sql.Insert("attachments")
							End If
						End If
					Next
				End If
			End Using
		End If

		' Set whenever the list was not blank, even if no row could be inserted.
		strSQL = "UPDATE korrespondenz SET attachmentjn=-1 WHERE Nummer=" & lKorrNummer & ";"
		altatecClass.SQLExecute(strSQL, "", False)
	End Sub


	''' <summary>
	''' Sends directly through Outlook. Attachments are a '|' list, and empty parts are ignored.
	''' sALTATECNummer must convert with CLng. Any exception is logged and swallowed, so callers cannot
	''' see a failure.
	''' </summary>
	Private Shared Sub setEmailSend(ByVal sSubject As String, ByVal sBody As String, ByVal sTo As String, ByVal sCC As String, ByVal sAttachment As String, ByVal sALTATECNummer As String)
		Try
			' Starts an Outlook Application through COM interop and creates a new mail item on it.
			Dim moMailitem As Microsoft.Office.Interop.Outlook._MailItem = (New Microsoft.Office.Interop.Outlook.Application()).CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
			moMailitem.Subject = sSubject
			moMailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
			moMailitem.Body = sBody
			' HTMLBody is assigned after Body, so the HTML text is the body the item keeps.
			moMailitem.HTMLBody = sBody
			moMailitem.To = sTo
			moMailitem.CC = sCC
			Dim arrAttachment() As String = sAttachment.Split("|"c)
			For Each strAttachment As String In arrAttachment
				If strAttachment <> "" Then
					moMailitem.Attachments.Add(strAttachment)
				End If
			Next
			' ConversationIndex is read before Send and passed, with the address number and user,
			' to OLEntryIDVorhandenJN after sending.
			Dim OLEntryID As String = moMailitem.ConversationIndex
			moMailitem.Send()
			' CLng throws for a non-numeric number; the Catch then logs it although Send has
			' already been called.
			brinoFen.altatecExchangeSyncStart.OLEntryIDVorhandenJN(OLEntryID, CLng(sALTATECNummer), altatecClass.Username)
		Catch ex As Exception
			altatecClass.WriteErrLog(ex, "setEmailSend", sSubject)
		End Try
	End Sub

	''' <summary>
	''' A sender without '@', such as an account display name, is replaced by the user's default
	''' address from getEmailFromGruppen; one with '@' is returned as given.
	''' </summary>
	Private Shared Function getSender(ByVal sender As String, ByVal user As String) As String
		Dim retval As String
		If sender.Contains("@") = False Then
			retval = getEmailFromGruppen(user)
		Else
			retval = sender
		End If
		Return retval
	End Function

	''' <summary>
	''' Finds the SMTP settings for a sender: the part before the first '|' is matched against Ort,
	''' so 'Zentrale | Deutschland' looks for Ort 'Zentrale'. Without a match the first POP3 row of
	''' the user is used, in no set order; with none at all the result is Nothing, after a message
	''' when bMeldungJN is True.
	''' </summary>
	Private Shared Function getSMTPWerte(ByVal sUsername As String, ByVal sUserEmailAdr As String, Optional bMeldungJN As Boolean = True) As SMTPSettings
		Dim sSMTPWerte As SMTPSettings

		Dim sKurzAdr As String = ""
		If sUserEmailAdr.Contains("|") Then
			sKurzAdr = Left(sUserEmailAdr, InStr(1, sUserEmailAdr, "|") - 1)
			sKurzAdr = Trim(sKurzAdr)
		Else
			sKurzAdr = sUserEmailAdr
		End If

		' The aliases give the names read later: Ort is read as the SMTP sender address and
		' Beschreibung as the server.
		Dim sSQL As String = "SELECT SMTPComputer, Ort as SMTPEmailAdr, Beschreibung as SMTPServer, SMTPKennwort as SMTPPWD, SMTPUsername as SMTPUser FROM gruppen WHERE " & _
							  "Gruppe='POP3' AND " & _
							  "TEMP='" & Replace(sUsername, "'", "''") & "' AND " & _
							  "Ort='" & Replace(sKurzAdr, "'", "''") & "';"

		Dim sErr As String = ""
		Using dr As DataTable = altatecClass.getDataTable(sSQL, sErr)

			If dr IsNot Nothing AndAlso dr.Rows.Count > 0 Then
				Dim sSMTPAdr As String = dr(0)("SMTPEmailAdr").ToString
				Dim sSMTPServer As String = dr(0)("SMTPServer").ToString
				Dim sSMTPPWD As String = dr(0)("SMTPPWD").ToString
				Dim sSMTPUser As String = dr(0)("SMTPUser").ToString
				Dim sSMTPComputer As String = dr(0)("SMTPComputer").ToString
				sSMTPWerte = New SMTPSettings(sSMTPAdr, sSMTPServer, sSMTPPWD, sSMTPUser, sSMTPComputer)
				Return sSMTPWerte
			End If
			Using dr2 As DataTable = altatecClass.getDataTable("SELECT SMTPComputer, Ort as SMTPEmailAdr, Beschreibung as SMTPServer, SMTPKennwort as SMTPPWD, SMTPUsername as SMTPUser FROM gruppen WHERE " & _
							  "Gruppe='POP3' AND " & _
							  "TEMP='" & Replace(sUsername, "'", "''") & "';", sErr)
				If dr2 IsNot Nothing AndAlso dr2.Rows.Count > 0 Then
					Dim sSMTPAdr As String = dr2(0)("SMTPEmailAdr").ToString
					Dim sSMTPServer As String = dr2(0)("SMTPServer").ToString
					Dim sSMTPPWD As String = dr2(0)("SMTPPWD").ToString
					Dim sSMTPUser As String = dr2(0)("SMTPUser").ToString
					Dim sSMTPComputer As String = dr2(0)("SMTPComputer").ToString
					sSMTPWerte = New SMTPSettings(sSMTPAdr, sSMTPServer, sSMTPPWD, sSMTPUser, sSMTPComputer)
					Return sSMTPWerte
				End If
				If bMeldungJN Then altatecClass.MsgBox2("Ihr Emailaccount ist nicht konfiguriert!" & vbCrLf & "Email kann nicht versendet werden!", MessageBoxButton.OK, "Achtung!")
				sSMTPWerte = Nothing
				Return sSMTPWerte
			End Using
		End Using
	End Function

	''' <summary>
	''' True only when a korrespondenz row with this number has STATUS 'Entwurf'; the untyped
	''' parameter is joined into the SQL as it converts to text.
	''' </summary>
	Private Shared Function isDraftAwailable(ByVal correspondenceNumber) As Boolean
		Dim sSQL As String = "SELECT Nummer From korrespondenz WHERE Nummer=" & correspondenceNumber & " AND STATUS='Entwurf';"
		Dim sErr As String = ""
		Using dt As DataTable = altatecClass.getDataTable(sSQL, sErr)
			Return (Not dt Is Nothing) AndAlso dt.Rows.Count > 0
		End Using
	End Function

	''' <summary>
	''' Cuts a text value to the column's length from TableInfo before adding it, so a 60-character
	''' subject for a 50-character column keeps its first 50 characters. A column missing from the
	''' dictionary throws KeyNotFoundException.
	''' </summary>
	Private Shared Sub addAlignedColumn(ByVal sql As brinoFen.SQLManager, ByVal columnLengths As Dictionary(Of String, Integer), ByVal columnName As String, ByVal value As String)
		sql.Add("T", columnName, Left(value, columnLengths(columnName)))
	End Sub

	''' <summary>
	''' Records a mail in korrespondenz, sending it through Outlook first when gEMailPrg is 2; with
	''' Outlook the row is written only when both the user and the global setting allow saving. With
	''' gEMailPrg 9 the row becomes an outbox entry or a draft carrying the SMTP account's settings;
	''' other values write only the common columns.
	''' </summary>
	Public Shared Sub SendMail(ByVal mail As Mail)
		Try
			If altatecClass.gEMailPrg = 2 Then
				Dim saveInDatabase As Boolean = False
				' Both the per-user and the global setting must convert to True; a text CBool
				' cannot convert lands in the Catch, which skips the Outlook send and goes on with
				' storing.
				If CBool(altatecClass.getSVariable("outlook_sendenemail_in_korr_save_usr", "Wenn 'true' wird die über Outlook gesendete Email in altatec gespeichert! (Userbezogen)", "true", altatecClass.e_altatec_return_type.e_string, False, True, altatecClass.Username, False)) And CBool(altatecClass.getSVariable("outlook_sendenemail_in_korr_save", "Wenn 'true' wird die über Outlook gesendete Email in altatec gespeichert!", "true")) Then
					saveInDatabase = True
				End If

				' Without a current address the Outlook sync gets 999999999 as address number.
				If altatecClass.gALTATECNummer = 0 Then setEmailSend(mail.Subject, mail.HTML, mail.MailTo, mail.MailCc, mail.Attachment, "999999999") Else setEmailSend(mail.Subject, mail.HTML, mail.MailTo, mail.MailCc, mail.Attachment, altatecClass.gALTATECNummer)
				If Not saveInDatabase Then
					Exit Sub
				End If
			End If

		Catch ex As Exception
			' continue with other mailing methods
		End Try

		Try


		Dim fehler As String = ""
		Dim sql As New brinoFen.SQLManager
		sql.Table = "korrespondenz"
		Dim columnLengths As Dictionary(Of String, Integer) = TableInfo.GetColumnLengths("korrespondenz")

		' Sent mail: an existing draft row is updated in place; otherwise a row is inserted at
		' once with just its number, allocated when the number is 0, and the rest is written by
		' the update at the end.
		If Not mail.IsDraft Then
			If Not isDraftAwailable(mail.CorrespondenceNumber) Then
				sql.Mode = ExecutionMode.Insert
				If mail.CorrespondenceNumber = 0 Then mail.CorrespondenceNumber = altatecClass.getZählerID("korrespondenz")
				sql.Add("L", "Nummer", mail.CorrespondenceNumber)
				sql.Execute()
				sql.Mode = ExecutionMode.Update
			Else
				sql.Mode = ExecutionMode.Update
				sql.ColumnIDValue = mail.CorrespondenceNumber
			End If
		Else
			' Draft: an existing row is updated, else the final statement inserts a row under a
			' newly allocated number, which replaces any number the mail had.
			Using dr As DataTable = altatecClass.getDataTable("SELECT Nummer FROM korrespondenz where Nummer=" & mail.CorrespondenceNumber & ";", fehler)
				If Not dr Is Nothing Then

					If dr.Rows.Count > 0 Then
						' Satz aktualisieren
						sql.Mode = ExecutionMode.Update
					Else
						' Satz neu anlegen
						sql.Mode = ExecutionMode.Insert
						mail.CorrespondenceNumber = altatecClass.getZählerID("korrespondenz")
						sql.Add("L", "Nummer", mail.CorrespondenceNumber)
					End If
				End If
			End Using
		End If

		' Outlook mode stores the copy lists and flags only; the SMTP branch also stores sender,
		' account settings, dates and texts.
		If altatecClass.gEMailPrg = 2 Then
			sql.Add("M", "eCc", mail.MailCc)
			If mail.MailCc.Length > 1 Then sql.Add("M", "Cc", mail.MailCc)
			If mail.MailBcc.Length > 1 Then sql.Add("M", "eBCc", mail.MailBcc)
			sql.Add("L", "EMAIL_HTML_JN", "-1")
			sql.Add("L", "EMAIL_SHTML_JN", "0")
			sql.Add("T", "KZ", "EM")
		ElseIf altatecClass.gEMailPrg = 9 Then
			' A Nothing from getSMTPWerte makes the next line throw; the Catch then logs it and
			' the final update is not run.
			Dim smtpWerte As SMTPSettings = getSMTPWerte(mail.Username, mail.From, True)
			smtpWerte.Mail = smtpWerte.Mail.Trim

			addAlignedColumn(sql, columnLengths, "SMTP_USER", smtpWerte.User)
			addAlignedColumn(sql, columnLengths, "SMTP_PWD", smtpWerte.Password)
			addAlignedColumn(sql, columnLengths, "SMTP_SERVER", smtpWerte.Server)

			addAlignedColumn(sql, columnLengths, "SMTP_EMAIL", smtpWerte.Mail)
			addAlignedColumn(sql, columnLengths, "SMTP_EMAILANTWORT", smtpWerte.Mail)
			addAlignedColumn(sql, columnLengths, "eFrom", smtpWerte.Mail)
			addAlignedColumn(sql, columnLengths, "eReturnPath", smtpWerte.Mail)
			addAlignedColumn(sql, columnLengths, "eReplyTo", smtpWerte.Mail)

			mail.MailTo = Trim(mail.MailTo)
			' Removes the one trailing ';' that E_Send adds, so 'a@x;b@y;' becomes 'a@x;b@y'.
			If Right(mail.MailTo, 1) = ";" Then mail.MailTo = Left(mail.MailTo, Len(mail.MailTo) - 1)

			If Trim(mail.MailTo) <> "" Then sql.Add("M", "eTo", mail.MailTo)

			mail.MailCc = Trim(mail.MailCc)
			If Right(mail.MailCc, 1) = ";" Then mail.MailCc = Left(mail.MailCc, Len(mail.MailCc) - 1)

			If Trim(mail.MailCc) <> "" Then sql.Add("M", "eCc", mail.MailCc)
			If Trim(mail.MailCc) <> "" Then addAlignedColumn(sql, columnLengths, "Cc", mail.MailCc)

			mail.MailBcc = Trim(mail.MailBcc)
			If Right(mail.MailBcc, 1) = ";" Then mail.MailBcc = Left(mail.MailBcc, Len(mail.MailBcc) - 1)

			If Trim(mail.MailBcc) <> "" Then sql.Add("M", "eBcc", mail.MailBcc)

			sql.Add("L", "EMAIL_HTML_JN", "-1")
			sql.Add("L", "EMAIL_SHTML_JN", "0")

			addAlignedColumn(sql, columnLengths, "Profilname", mail.ProfileName)

			' A missing or unparseable creation date becomes Now; the send and done dates start
			' empty.
			If Not IsDate(mail.CreationDate) Then mail.CreationDate = Now
			sql.Add("DZ", "DATUM_Erstelle", mail.CreationDate)

			sql.Add("DZ", "DATUM_Senden", Nothing)
			sql.Add("DZ", "DATUM_Fertig", Nothing)

			sql.Add("L", "Ue49", IIf(mail.ReadReply, "1", "0"))


			sql.Add("T", "DruckArt", "E")
			' Prio H, N or empty, and L map to High, Normal and Low; any other value sets no
			' Importance.
			Select Case mail.Prio
				Case "H"
					sql.Add("T", "Importance", "High")
				Case "N", ""
					sql.Add("T", "Importance", "Normal")
				Case "L"
					sql.Add("T", "Importance", "Low")
			End Select

			' SendFromThisClient forces the current computer; otherwise the account's computer is
			' used, and a blank one falls back to the current computer as well.
			If mail.SendFromThisClient Then smtpWerte.Computer = altatecClass.Computer

			If smtpWerte.Computer.Trim = "" Then
				sql.Add("T", "COMPUTER", altatecClass.Computer)
			Else
				sql.Add("T", "COMPUTER", smtpWerte.Computer)
			End If

			If Not mail.ProjectNumber Is Nothing Then
				If mail.ProjectNumber.Trim = "" Then
					sql.Add("T", "Projektnummer", "")
				Else
					sql.Add("T", "Projektnummer", mail.ProjectNumber)
				End If
			Else
				sql.Add("T", "Projektnummer", "")
			End If

			sql.Add("T", "KZ", "EA")

			If mail.IsDraft = False Then
				sql.Add("T", "STATUS", "Noch nicht gesendet!")
				sql.Add("T", "ePfad", "Postausgang")
			Else
				sql.Add("T", "STATUS", "Entwurf")
				sql.Add("T", "ePfad", "Entwurf")
			End If

			If Trim(mail.PlainText) <> "" Then sql.Add("M", "eText", mail.PlainText)

			If mail.HTML.Trim <> "" Then sql.Add("M", "eHTMLText", mail.HTML)
		End If

		' Only the table's presence is checked, not its rows; this block adds the columns common
		' to every mode.
		Using dr As DataTable = altatecClass.getDataTable("SELECT Nummer FROM korrespondenz where Nummer=" & mail.CorrespondenceNumber & ";", fehler)
			If Not dr Is Nothing Then
				' Mail without a current address is stored under ALTATECNummer 999999999.
				If altatecClass.gALTATECNummer = 0 Then
					sql.Add("L", "ALTATECNummer", 999999999)
				Else
					sql.Add("L", "ALTATECNummer", altatecClass.gALTATECNummer)
				End If
				sql.Add("T", "Anwender", Trim(altatecClass.Username))

				If altatecClass.gUserTelefon.Trim <> "" Then addAlignedColumn(sql, columnLengths, "Anwender_Telefon", altatecClass.gUserTelefon)
				If altatecClass.gUserTelefon.Trim <> "" Then addAlignedColumn(sql, columnLengths, "Anwender_Telefax", altatecClass.gUserTelefon)

				sql.Add("L", "ASPNr", altatecClass.gASPNummer)

				If Trim(mail.CorrespondenceNumber) <> 0 Then addAlignedColumn(sql, columnLengths, "ASP", mail.CorrespondenceName)

				Dim iHohePrio As Integer = 0

				sql.Add("L", "HohePrio", CStr(iHohePrio))
				sql.Add("L", "SicherheitsStufe", mail.PermissionLevel)
				If mail.Subject.Trim <> "" Then addAlignedColumn(sql, columnLengths, "Betreff", mail.Subject)

				If mail.MailTo.Trim <> "" Then sql.Add("M", "WordPfad_TelefaxNummer", mail.MailTo)

				sql.Add("DZ", "Uhrzeit", Now)

				' Bemerkungen gets the plain text when there is any, else the notes.
				If mail.Notes.Trim <> "" Or mail.PlainText <> "" Then
					If mail.PlainText.Trim = "" Then
						sql.Add("M", "Bemerkungen", mail.Notes)
					Else
						sql.Add("M", "Bemerkungen", mail.PlainText)
					End If
				End If

				If Trim(mail.Attachment) <> "" Then
					sql.Add("M", "AttachmentFiles", mail.Attachment)
				End If
			End If
		End Using

		' The final statement runs in the mode chosen earlier, keyed on Nummer.
		sql.ColumnID = "Nummer"
		sql.ColumnIDValue = mail.CorrespondenceNumber
		sql.Execute()
	Catch ex As Exception
		' Failures are always logged; the message box appears only for the LANTELIX variant.
		altatecClass.WriteErrLog(ex, "SendMail", "Zeile: 17000" & vbCrLf & mail.CorrespondenceNumber)
		If altatecClass.gAnpassungsnummer = "LANTELIX" Then altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "EvmeLio.SendMail")

	End Try
	End Sub
	''' <summary>
	''' Follows SendMail step for step, with these differences: EMAIL_HTML_JN is stored as 0 in both
	''' modes, no eHTMLText is written, and a failure is shown as a message instead of being logged.
	''' </summary>
	Public Shared Sub SendICSMail(ByVal mail As Mail)
		Try
			If altatecClass.gEMailPrg = 2 Then
				Dim saveInDatabase As Boolean = False
				If CBool(altatecClass.getSVariable("outlook_sendenemail_in_korr_save_usr", "Wenn 'true' wird die über Outlook gesendete Email in altatec gespeichert! (Userbezogen)", "true", altatecClass.e_altatec_return_type.e_string, False, True, altatecClass.Username, False)) And CBool(altatecClass.getSVariable("outlook_sendenemail_in_korr_save", "Wenn 'true' wird die über Outlook gesendete Email in altatec gespeichert!", "true")) Then
					saveInDatabase = True
				End If
				If altatecClass.gALTATECNummer = 0 Then
					setEmailSend(mail.Subject, mail.HTML, mail.MailTo, mail.MailCc, mail.Attachment, "999999999")
				Else
					setEmailSend(mail.Subject, mail.HTML, mail.MailTo, mail.MailCc, mail.Attachment, altatecClass.gALTATECNummer)
				End If
				If Not saveInDatabase Then
					Exit Sub
				End If
			End If

		Catch ex As Exception
			' continue with other mailing methods
		End Try

		Try


			Dim fehler As String = ""
			Dim sql As New brinoFen.SQLManager
			sql.Table = "korrespondenz"
			Dim columnLengths As Dictionary(Of String, Integer) = TableInfo.GetColumnLengths("korrespondenz")

			If Not mail.IsDraft Then
				If Not isDraftAwailable(mail.CorrespondenceNumber) Then
					sql.Mode = ExecutionMode.Insert
					If mail.CorrespondenceNumber = 0 Then mail.CorrespondenceNumber = altatecClass.getZählerID("korrespondenz")
					sql.Add("L", "Nummer", mail.CorrespondenceNumber)
					sql.Execute()
					sql.Mode = ExecutionMode.Update
				Else
					sql.Mode = ExecutionMode.Update
					sql.ColumnIDValue = mail.CorrespondenceNumber
				End If
			Else
				Using dr As DataTable = altatecClass.getDataTable("SELECT Nummer FROM korrespondenz where Nummer=" & mail.CorrespondenceNumber & ";", fehler)
					If Not dr Is Nothing Then

						If dr.Rows.Count > 0 Then
							' Satz aktualisieren
							sql.Mode = ExecutionMode.Update
						Else
							' Satz neu anlegen
							sql.Mode = ExecutionMode.Insert
							mail.CorrespondenceNumber = altatecClass.getZählerID("korrespondenz")
							sql.Add("L", "Nummer", mail.CorrespondenceNumber)
						End If
					End If
				End Using
			End If

			If altatecClass.gEMailPrg = 2 Then
				sql.Add("M", "eCc", mail.MailCc)
				If mail.MailCc.Length > 1 Then sql.Add("M", "Cc", mail.MailCc)
				If mail.MailBcc.Length > 1 Then sql.Add("M", "eBCc", mail.MailBcc)
				sql.Add("L", "EMAIL_HTML_JN", "0")
				sql.Add("L", "EMAIL_SHTML_JN", "0")
				sql.Add("T", "KZ", "EM")
			ElseIf altatecClass.gEMailPrg = 9 Then
				Dim smtpWerte As SMTPSettings = getSMTPWerte(mail.Username, mail.From, True)
				smtpWerte.Mail = smtpWerte.Mail.Trim

				addAlignedColumn(sql, columnLengths, "SMTP_USER", smtpWerte.User)
				addAlignedColumn(sql, columnLengths, "SMTP_PWD", smtpWerte.Password)
				addAlignedColumn(sql, columnLengths, "SMTP_SERVER", smtpWerte.Server)

				addAlignedColumn(sql, columnLengths, "SMTP_EMAIL", smtpWerte.Mail)
				addAlignedColumn(sql, columnLengths, "SMTP_EMAILANTWORT", smtpWerte.Mail)
				addAlignedColumn(sql, columnLengths, "eFrom", smtpWerte.Mail)
				addAlignedColumn(sql, columnLengths, "eReturnPath", smtpWerte.Mail)
				addAlignedColumn(sql, columnLengths, "eReplyTo", smtpWerte.Mail)

				mail.MailTo = Trim(mail.MailTo)
				If Right(mail.MailTo, 1) = ";" Then mail.MailTo = Left(mail.MailTo, Len(mail.MailTo) - 1)

				If Trim(mail.MailTo) <> "" Then sql.Add("M", "eTo", mail.MailTo)

				mail.MailCc = Trim(mail.MailCc)
				If Right(mail.MailCc, 1) = ";" Then mail.MailCc = Left(mail.MailCc, Len(mail.MailCc) - 1)

				If Trim(mail.MailCc) <> "" Then sql.Add("M", "eCc", mail.MailCc)
				If Trim(mail.MailCc) <> "" Then addAlignedColumn(sql, columnLengths, "Cc", mail.MailCc)

				mail.MailBcc = Trim(mail.MailBcc)
				If Right(mail.MailBcc, 1) = ";" Then mail.MailBcc = Left(mail.MailBcc, Len(mail.MailBcc) - 1)

				If Trim(mail.MailBcc) <> "" Then sql.Add("M", "eBcc", mail.MailBcc)

				sql.Add("L", "EMAIL_HTML_JN", "0")
				sql.Add("L", "EMAIL_SHTML_JN", "0")

				addAlignedColumn(sql, columnLengths, "Profilname", mail.ProfileName)

				If Not IsDate(mail.CreationDate) Then mail.CreationDate = Now

				sql.Add("DZ", "DATUM_Erstelle", mail.CreationDate)
				sql.Add("DZ", "DATUM_Senden", Nothing)
				sql.Add("DZ", "DATUM_Fertig", Nothing)

				sql.Add("L", "Ue49", IIf(mail.ReadReply, "1", "0"))


				sql.Add("T", "DruckArt", "E")
				Select Case mail.Prio
					Case "H"
						sql.Add("T", "Importance", "High")
					Case "N", ""
						sql.Add("T", "Importance", "Normal")
					Case "L"
						sql.Add("T", "Importance", "Low")
				End Select

				If mail.SendFromThisClient Then smtpWerte.Computer = altatecClass.Computer

				If smtpWerte.Computer.Trim = "" Then
					sql.Add("T", "COMPUTER", altatecClass.Computer)
				Else
					sql.Add("T", "COMPUTER", smtpWerte.Computer)
				End If

				If Not mail.ProjectNumber Is Nothing Then
					If mail.ProjectNumber.Trim = "" Then
						sql.Add("T", "Projektnummer", "")
					Else
						sql.Add("T", "Projektnummer", mail.ProjectNumber)
					End If
				Else
					sql.Add("T", "Projektnummer", "")
				End If

				sql.Add("T", "KZ", "EA")

				If mail.IsDraft = False Then
					sql.Add("T", "STATUS", "Noch nicht gesendet!")
					sql.Add("T", "ePfad", "Postausgang")
				Else
					sql.Add("T", "STATUS", "Entwurf")
					sql.Add("T", "ePfad", "Entwurf")
				End If

				If Trim(mail.PlainText) <> "" Then sql.Add("M", "eText", mail.PlainText)

			End If

			Using dr As DataTable = altatecClass.getDataTable("SELECT Nummer FROM korrespondenz where Nummer=" & mail.CorrespondenceNumber & ";", fehler)
				If Not dr Is Nothing Then
					If altatecClass.gALTATECNummer = 0 Then
						sql.Add("L", "ALTATECNummer", 999999999)
					Else
						sql.Add("L", "ALTATECNummer", altatecClass.gALTATECNummer)
					End If
					sql.Add("T", "Anwender", Trim(altatecClass.Username))

					If altatecClass.gUserTelefon.Trim <> "" Then addAlignedColumn(sql, columnLengths, "Anwender_Telefon", altatecClass.gUserTelefon)
					If altatecClass.gUserTelefon.Trim <> "" Then addAlignedColumn(sql, columnLengths, "Anwender_Telefax", altatecClass.gUserTelefon)

					sql.Add("L", "ASPNr", altatecClass.gASPNummer)

					If Trim(mail.CorrespondenceNumber) <> 0 Then addAlignedColumn(sql, columnLengths, "ASP", mail.CorrespondenceName)

					Dim iHohePrio As Integer = 0

					sql.Add("L", "HohePrio", CStr(iHohePrio))
					sql.Add("L", "SicherheitsStufe", mail.PermissionLevel)
					If mail.Subject.Trim <> "" Then addAlignedColumn(sql, columnLengths, "Betreff", mail.Subject)

					If mail.MailTo.Trim <> "" Then sql.Add("M", "WordPfad_TelefaxNummer", mail.MailTo)

					sql.Add("DZ", "Uhrzeit", Now)

					If mail.Notes.Trim <> "" Or mail.PlainText <> "" Then
						If mail.PlainText.Trim = "" Then
							sql.Add("M", "Bemerkungen", mail.Notes)
						Else
							sql.Add("M", "Bemerkungen", mail.PlainText)
						End If
					End If

					If Trim(mail.Attachment) <> "" Then
						sql.Add("M", "AttachmentFiles", mail.Attachment)
					End If
				End If
			End Using

			sql.ColumnID = "Nummer"
			sql.ColumnIDValue = mail.CorrespondenceNumber
			sql.Execute()
		Catch ex As Exception
			altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "EvmeLio.SendICSMail")
		End Try
	End Sub

End Class
