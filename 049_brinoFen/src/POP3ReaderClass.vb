' Fetches the configured POP3 mail accounts and evaluates delivery-failure mails. StartPOP3Reader
' runs only when StartLoadKonfig succeeds. It reads system variables into the shared fields, calls
' EMailDelivery, purges old log rows and calls LoadEigeneEmailAdressen. It then queries the active
' POP3 accounts into parallel arrays and, for each account, fills the shared Acc before calling
' one of two fetch routines. CheckMailDelivery matches a subject against EMailDeliveryBetreff,
' looks the body's addresses up as contact or address, and can block and group the contact. Option
' Compare Text makes every string comparison here case-insensitive, e.g. "via" equals "VIA".
Option Compare Text

Imports System.Data.SqlTypes
Imports ADODB
Imports MySql.Data.MySqlClient
Imports brinoFen.ZUGFeRDLibrary
Imports System
Imports System.Runtime.InteropServices
Imports CrystalDecisions.[Shared]
Imports brinoFen.altatecClass
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq


Partial Public Class POP3ReaderClass
	
	Public Shared EigeneEmailAdressen As String()
	''' <summary>
	''' Subject fragments that CheckMailDelivery searches for; entries that are Nothing or blank are
	''' skipped, and the array itself must be set before that function runs or UBound throws and it
	''' returns False.
	''' </summary>
	Public Shared EMailDeliveryBetreff As String()
	Public Shared MailRules As t_altatec_mail_rules()
	
	''' <summary>
	''' Shared settings of the account being fetched; the loop in StartPOP3Reader overwrites its
	''' absence and forward values before each fetch call, so a fetch routine only sees the values
	''' of the current account.
	''' </summary>
	Public Shared Acc As POP3ReaderClass.t_altatec_mail_account
	
	''' <summary>
	''' These defaults stay in effect until StartPOP3Reader overwrites them from system variables,
	''' or permanently if reading those variables fails part way.
	''' </summary>
	Public Shared sOnlinefax_Betreff_Sendebericht As String = ""
	Public Shared sOnlinefax_Absender As String = ""
	Public Shared sOnlinefax_Betreff_Faxeingang As String = ""
	''' <summary>
	''' Assigned from a text system variable, so the text is converted to Boolean on assignment;
	''' "true" or "false" work, other text throws inside the Try that reads it.
	''' </summary>
	Public Shared gOnlinefax_Betreff_gleich_Faxnummer As Boolean = False
	Public Shared sOnlinefax_KZ As String = "OF"
	Public Shared sOnlinefax_Ordner As String = "Faxeingang"
	Public Shared sSpamBetreffString As String = ""
	Public Shared MSGID_Pop3UserJN As Boolean = False
	''' <summary>
	''' Selects which fetch routine the account loop calls; no initializer, so it starts as False
	''' until the fast-mode variable is read.
	''' </summary>
	Public Shared gFastOhneLoeschenJN As Boolean
	
	''' <summary>
	''' bConsoleJN is copied to gConsoleJN and sDBNummer is passed to StartLoadKonfig. Every step
	''' has its own Try, so one failing step is logged and the next still runs, except the early
	''' exit when pop3_dotnet_jn is off.
	''' </summary>
	Public Shared Sub StartPOP3Reader(Optional ByVal bConsoleJN As Boolean = True, Optional ByVal sDBNummer As String = "")
		'Emailkonten abrufen
		Dim strSQL As String = ""
		' Progress marker appended to each error message; it is updated before each step so the
		' log shows which step failed, e.g. "10250" while reading a password.
		Dim strALTATECZeile As String = "10001"
		
		gConsoleJN = bConsoleJN
		
		If brinoFen.altatecClass.StartLoadKonfig(sDBNummer) = True Then
			
			' The returned text is compared with True, so it must convert to Boolean; the default
			' "false" leaves the flag off.
			If getSVariable("pop3_dotnet_msgid_pop3user_jn", "Wenn Ja wird der POP3Reader.net aktiviert", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = True Then
				MSGID_Pop3UserJN = True
			Else
				MSGID_Pop3UserJN = False
			End If
			' For this installation number the flag is forced on whatever the system variable
			' says.
			If gAnpassungsnummer = "VIA" Then MSGID_Pop3UserJN = True
			
			strALTATECZeile = "10010"
			Try
				' When the reader is disabled the whole sub ends here; if reading the variable
				' throws instead, the Catch only logs and processing continues.
				If getSVariable("pop3_dotnet_jn", "Wenn Ja wird der POP3Reader.net aktiviert", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = False Then
					altatecClass.altatecWriteLine("Main-9 | Systemvariable 'pop3_dotnet_jn' ist nicht gesetzt!" & vbNewLine & "Zeile: " & strALTATECZeile, "rot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
					Exit Sub
				End If
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-9 | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			strALTATECZeile = "10015"
			Try
				' If reading this variable throws, gFastOhneLoeschenJN keeps its previous value,
				' which is False on the first run.
				If getSVariable("pop3_dotnet_fast_jn", "Wenn Ja wird der POP3Reader.net im Fast-Mode aktiviert. Hierbei werden keine Mails auf dem Emailserver gelöscht!", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = False Then
					altatecClass.altatecWriteLine("POP3-Reader.NET Fast-Mode deaktiviert!", "", 1000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
					gFastOhneLoeschenJN = False
				Else
					altatecClass.altatecWriteLine("POP3-Reader.NET Fast-Mode aktiviert!", "", 1000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
					gFastOhneLoeschenJN = True
				End If
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-9 | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			strALTATECZeile = "10020"
			Try
				' An exception here is logged and does not stop the account fetch below.
				EMailDelivery()
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-2 | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			
			strALTATECZeile = "10030"
			Try
				' All settings share one Try, so an exception on one line leaves it and every
				' following setting at its earlier value.
				sOnlinefax_Betreff_Sendebericht = getSVariable("onlinefax_betreff_sendebericht", "Geben Sie hier den Betreff der Emails für den Sendebericht ein.", "Sendebericht TNR:", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
				sOnlinefax_Betreff_Faxeingang = getSVariable("onlinefax_betreff_faxeingang", "Geben Sie hier den Betreff der Emails für den Faxempfang ein.", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
				gOnlinefax_Betreff_gleich_Faxnummer = getSVariable("Onlinefax_Betreff_gleich_Faxnummer", "Wenn 'Ja' wird die Faxnummer in den Betreff geschrieben, bei 'Nein' bleibt der ursprüngliche Betreff", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
				sOnlinefax_Absender = getSVariable("onlinefax_absenderadresse", "Geben Sie hier die Absender-Emailadresse ein.", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
				sSpamBetreffString = getSVariable("SpamBetreffString", "String, der eine Email als Spam indentiviziert!", "**Spam**", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
				
				sOnlinefax_KZ = getSVariable("Onlinefax_KZ", "KZ für empfangene Onlinefaxe", "OF", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
				sOnlinefax_Ordner = getSVariable("Onlinefax_Ordner", "Ordner für empfangene Onlinefaxe", "Faxeingang", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-5 | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			strALTATECZeile = "10040"
			Try
				' Removes mail log rows older than 14 days, counted from now including the time of
				' day, but only rows flagged KannDurchReOrgGeloeschtJN=-1. Run at 12:00, rows from
				' before 12:00 fourteen days ago go.
				altatecClass.SQLExecute("Delete From `s_mail_log` WHERE `Uhrzeit` < " & altatecClass.getSQLDatumMitUhrzeit(CStr(DateAdd("d", -14, Date.Now))) & " And `KannDurchReOrgGeloeschtJN`=-1;", "", False)
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-11 (Alte LOGBucheinträge löschen) | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			strALTATECZeile = "10050"
			Try
				LoadEigeneEmailAdressen()
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-6 | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			strALTATECZeile = "10060"
			Try
				' Column aliases map gruppen fields to account data (Host, User, Passwort, Port);
				' the rows are read back by these alias names below.
				strSQL = "SELECT BStufe, Name1, TEMP AS Anwendername, Gruppenname As Host, URL As User, GruppennameE As Passwort, Gruppennummer2, "
				strSQL &= "Gruppennummer4, Gruppennummer5, Gruppennummer6, Gruppennummer7, Gruppennummer8, Gruppennummer3, dblSonstiges01, "
				strSQL &= "Gruppennummer9 As Port, Name2, Name3, Strasse, Homepage, HomepageDownload, Ort As Mail, dblSonstiges02 FROM gruppen WHERE "
				strSQL &= "Gruppe='POP3' And "
				' On these two computer names the Name1 filter is left out, so all active POP3
				' accounts are fetched; elsewhere only accounts whose Name1 equals the current
				' computer name are fetched.
				If Computer = "ENTWWIN8" Or Computer = "ENTWPC2" Then
					strSQL &= "POP3InaktivJN=0 And Gruppennummer5=0 And dblSonstigesP02=-1 "
				Else
					strSQL &= "POP3InaktivJN=0 And Gruppennummer5=0 And dblSonstigesP02=-1 And "
					strSQL &= "Name1='" & MySqlHelper.EscapeString(Computer) & "' "
				End If
				' Order By Gruppennummer fixes the order in which accounts are fetched; at most
				' 5000 rows are read.
				strSQL &= "Order By Gruppennummer Limit 5000;"
				
				Dim sLastError As String = ""
				Dim count As Integer = 0
				' Initial size only; when rows exist every array is redimensioned to count, giving
				' indexes 0 to count, one more than used.
				Dim Host(5000) As String
				Dim User(5000) As String
				Dim Passwort(5000) As String
				Dim Port(5000) As String
				Dim Anwendername(5000) As String
				Dim BStufe(5000) As String
				Dim MaxNachOrdnerHoeherJeKontoNummer(5000) As Long
				Dim MaxBytesJeKontoNummer(5000) As Long
				Dim AbwesenheitskurzJeKontoNummer(5000) As Boolean
				Dim AbwesenheitsLangZeitJeKontoNummer(5000) As Boolean
				Dim bWeiterleiten(5000) As Boolean
				Dim bNurBekannte(5000) As Boolean
				Dim Info1Betreff(5000) As String
				Dim Info1Freitext(5000) As String
				Dim Info1Weiterleiten(5000) As String
				Dim Info1WAdr(5000) As String
				Dim Info2Betreff(5000) As String
				Dim Info2Freitext(5000) As String
				Dim Info2Weiterleiten(5000) As String
				Dim Info2WAdr(5000) As String
				
				strALTATECZeile = "10070"
				' An error text returned in sLastError means the query failed; count is then 0 and
				' no account is fetched.
				Using mydt As DataTable = getDataTable(strSQL, sLastError, "")
					If sLastError = "" Then
						strALTATECZeile = "10080"
						count = mydt.Rows.Count
						
						strALTATECZeile = "10090"
						If count > 0 Then
							altatecClass.altatecWriteLine("Rufe folgende Emailkonten ab:", "gelb", 0, False, 0, "", "", "StartSMTPMailer", False, True, False, "", "", 0)
							
							strALTATECZeile = "10100"
							' All arrays are rebuilt with the same bound so index i refers to the
							' same account in each of them.
							ReDim AbwesenheitskurzJeKontoNummer(count)
							ReDim AbwesenheitsLangZeitJeKontoNummer(count)
							ReDim bWeiterleiten(count)
							ReDim bNurBekannte(count)
							ReDim Info1Betreff(count)
							ReDim Info1Freitext(count)
							ReDim Info1Weiterleiten(count)
							ReDim Info1WAdr(count)
							ReDim Info2Betreff(count)
							ReDim Info2Freitext(count)
							ReDim Info2Weiterleiten(count)
							ReDim Info2WAdr(count)
							
							ReDim Host(count)
							ReDim User(count)
							ReDim Passwort(count)
							ReDim Port(count)
							ReDim Anwendername(count)
							ReDim BStufe(count)
							ReDim MaxNachOrdnerHoeherJeKontoNummer(count)
							ReDim MaxBytesJeKontoNummer(count)
							
							' Every row is copied before any account is fetched, so one row whose
							' flag or number field does not convert, e.g. an empty Gruppennummer6,
							' throws to the outer Catch and no account is fetched at all.
							For i As Integer = 0 To count - 1
								strALTATECZeile = "10110"
								' CBool on the text accepts numbers such as "0" or "-1" and the
								' words true or false; an empty value throws.
								AbwesenheitskurzJeKontoNummer(i) = CBool(mydt.AsEnumerable()(i)("Gruppennummer2").ToString)
								
								strALTATECZeile = "10120"
								AbwesenheitsLangZeitJeKontoNummer(i) = CBool(mydt.AsEnumerable()(i)("Gruppennummer4").ToString)
								
								strALTATECZeile = "10130"
								Dim sWeiterleiten As String = CStr(mydt.AsEnumerable()(i)("Gruppennummer3").ToString)
								' Only "1" or "-1" enable forwarding; "2" gives False here,
								' whereas CBool would give True.
								If sWeiterleiten = "1" OrElse sWeiterleiten = "-1" Then
									bWeiterleiten(i) = True
								Else
									bWeiterleiten(i) = False
								End If
								
								strALTATECZeile = "10140"
								bNurBekannte(i) = CBool(mydt.AsEnumerable()(i)("Gruppennummer8").ToString)
								
								strALTATECZeile = "10150"
								Info1Betreff(i) = CStr(mydt.AsEnumerable()(i)("Name2").ToString)
								
								strALTATECZeile = "10160"
								Info1Freitext(i) = CStr(mydt.AsEnumerable()(i)("Homepage").ToString)
								
								strALTATECZeile = "10170"
								' Stored as the text "True" or "False" and turned back into a
								' Boolean with CBool when Acc is filled.
								Info1Weiterleiten(i) = CStr(bWeiterleiten(i))
								
								strALTATECZeile = "10180"
								Info1WAdr(i) = CStr(mydt.AsEnumerable()(i)("Name3").ToString)
								
								
								strALTATECZeile = "10190"
								Info2Betreff(i) = CStr(mydt.AsEnumerable()(i)("Strasse").ToString)
								
								strALTATECZeile = "10200"
								Info2Freitext(i) = CStr(mydt.AsEnumerable()(i)("HomepageDownload").ToString)
								
								strALTATECZeile = "10210"
								Info2Weiterleiten(i) = CStr(bWeiterleiten(i))
								
								strALTATECZeile = "10220"
								' Both absence infos use the same forwarding address from Name3
								' and the same forward flag from Gruppennummer3.
								Info2WAdr(i) = CStr(mydt.AsEnumerable()(i)("Name3").ToString)
								
								
								strALTATECZeile = "10230"
								Host(i) = CStr(mydt.AsEnumerable()(i)("Host").ToString)
								
								strALTATECZeile = "10240"
								User(i) = CStr(mydt.AsEnumerable()(i)("User").ToString)
								
								strALTATECZeile = "10250"
								Passwort(i) = CStr(mydt.AsEnumerable()(i)("Passwort").ToString)
								
								strALTATECZeile = "10260"
								Port(i) = CStr(mydt.AsEnumerable()(i)("Port").ToString)
								
								strALTATECZeile = "10270"
								Anwendername(i) = CStr(mydt.AsEnumerable()(i)("Anwendername").ToString)
								
								strALTATECZeile = "10280"
								BStufe(i) = CStr(mydt.AsEnumerable()(i)("BStufe").ToString)
								
								strALTATECZeile = "10290"
								' CLng on the text; decimals are rounded, e.g. "2.5" becomes 2,
								' and empty text throws.
								MaxNachOrdnerHoeherJeKontoNummer(i) = CLng(mydt.AsEnumerable()(i)("Gruppennummer6").ToString)
								
								strALTATECZeile = "10300"
								MaxBytesJeKontoNummer(i) = CLng(mydt.AsEnumerable()(i)("Gruppennummer7").ToString)
								
								' Lists each account user name on the console before fetching
								' starts.
								altatecClass.altatecWriteLine(User(i), "gelb", 0, False, 0, "", "", "StartSMTPMailer", False, True, False, "", "", 0)
							Next
						End If
					Else
						' Reset so the fetch section below is skipped after a failed query.
						count = 0
						altatecClass.altatecWriteLine("Main-3 | " & sLastError & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartSMTPMailer", True, True, False, "", "", 0)
					End If
				End Using
				
				
				If count > 0 Then
					If count = 1 Then
						altatecClass.altatecWriteLine("Es wird 1 Emailkonto abgerufen!", "gelb", 0, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
					Else
						altatecClass.altatecWriteLine("Es werden " & count & " Emailkonten abgerufen!", "gelb", 0, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
					End If
					
					' The Try encloses the whole loop, so an exception escaping a fetch routine
					' ends the loop and the remaining accounts are not fetched in this run.
					For i As Integer = 0 To count - 1
						
						strALTATECZeile = "10310"
						' Acc must be filled completely before the fetch call because the fetch
						' routines get only connection values as arguments.
						Acc.Actions.AbsenceShort = AbwesenheitskurzJeKontoNummer(i)
						
						strALTATECZeile = "10320"
						Acc.Actions.AbsenceLong = AbwesenheitsLangZeitJeKontoNummer(i)
						
						strALTATECZeile = "10330"
						Acc.Actions.ForwardMail = bWeiterleiten(i)
						
						strALTATECZeile = "10340"
						Acc.Actions.KnownAddressesOnly = bNurBekannte(i)
						
						strALTATECZeile = "10350"
						Acc.AbsenceInfo1.Subject = Info1Betreff(i)
						
						strALTATECZeile = "10360"
						Acc.AbsenceInfo1.Message = Info1Freitext(i)
						
						strALTATECZeile = "10370"
						Acc.AbsenceInfo1.Forward = CBool(Info1Weiterleiten(i))
						
						strALTATECZeile = "10380"
						Acc.AbsenceInfo1.ForwardAddress = Info1WAdr(i)
						
						
						strALTATECZeile = "10390"
						Acc.AbsenceInfo2.Subject = Info2Betreff(i)
						
						strALTATECZeile = "10400"
						Acc.AbsenceInfo2.Message = Info2Freitext(i)
						
						strALTATECZeile = "10410"
						Acc.AbsenceInfo2.Forward = CBool(Info2Weiterleiten(i))
						
						strALTATECZeile = "10420"
						Acc.AbsenceInfo2.ForwardAddress = Info2WAdr(i)
						
						strALTATECZeile = "10430"
						' Per the system variable text, fast mode fetches without deleting mails
						' on the server; otherwise the normal routine is used.
						If gFastOhneLoeschenJN = False Then
							EmailKontoAbrufen(Host(i), User(i), Passwort(i), Port(i), Anwendername(i), BStufe(i), MaxNachOrdnerHoeherJeKontoNummer(i), MaxBytesJeKontoNummer(i))
						Else
							EmailKontoAbrufenFastOhneLoeschen(Host(i), User(i), Passwort(i), Port(i), Anwendername(i), BStufe(i), MaxNachOrdnerHoeherJeKontoNummer(i), MaxBytesJeKontoNummer(i))
						End If
						strALTATECZeile = "10440"
					Next
				End If
			Catch ex As Exception
				altatecClass.altatecWriteLine("Main-4 | " & altatecClass.getErr(ex) & vbNewLine & "Zeile: " & strALTATECZeile, "drot", 15000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			End Try
			
			' Logged even when steps above failed, since their errors were caught.
			altatecClass.altatecWriteLine("Alle Emailkonten wurden abgerufen!", "weiß", 4000, True, 0, "", "", "StartPOP3Reader", False, True, False, "", "", 0)
			
		End If
	End Sub
	
       ''' <summary>
       ''' Returns True as soon as the subject contains a non-blank fragment from
       ''' EMailDeliveryBetreff. The ByRef outputs receive the contact number and ALTATECNummer of
       ''' the first address in the body that is found. When a contact is found, the contact can be
       ''' blocked and assigned to the group "Email Übermittlungsfehler". Errors are logged and the
       ''' value reached so far is returned, so a matched subject still gives True after a failed
       ''' lookup.
       ''' </summary>
       Public Shared Function CheckMailDelivery(sBetreff As String, sMailText As String, ByRef sASPNummer As String, ByRef sALTATECNummer As String) As Boolean
           Dim bToJN As Boolean
           Try
               ' "0" means no contact found and is what the blocking step below tests; these
               ' defaults are returned when nothing matches.
               sASPNummer = "0"
               sALTATECNummer = "999999999"

               Dim i As Integer
               Dim x As Integer
               Dim Emails As String()
               Dim sEMail As String
               Dim sNachricht As String
               Dim bGefunden As Boolean
               Dim sFirmaDomain As String
               bToJN = False

               Dim sSQL As String
               Dim dbcon As MySqlConnection
               Dim dr As MySqlDataReader = Nothing
               Dim bJN As Boolean

               ' Addresses that contain this domain are skipped as own addresses and never looked
               ' up.
               sFirmaDomain = altatecClass.getSVariable("CheckMailDelivery_FirmenDomain", "CheckMailDelivery FirmenDomain (z.B.'firma.example')", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

               ' Subjects are tried in array order; once an address is found the loop stops, so
               ' later fragments are not checked.
               For i = 0 To UBound(EMailDeliveryBetreff)

                   If EMailDeliveryBetreff(i) Is Nothing Then
                       'nix  
                   ElseIf InStr(1, sBetreff, EMailDeliveryBetreff(i), CompareMethod.Text) <> 0 _
                  AndAlso EMailDeliveryBetreff(i).Trim <> "" Then

                       bToJN = True

                       ' The filtered text is split on line breaks, so only lines containing "@"
                       ' are looked up, each as one whole address.
                       sNachricht = altatecClass.FilterEMail(sMailText)

                       If sNachricht.Contains("@") Then

                           x = 0
                           Emails = Split(sNachricht, vbNewLine)
                           For x = 0 To UBound(Emails)

                               sEMail = Emails(x)

                               If sEMail.Contains("@") Then
                                   ' InStr with an empty search text returns 1, so an empty domain
                                   ' would skip every address; the placeholder keeps lookups
                                   ' running.
                                   If sFirmaDomain = "" Then sFirmaDomain = "_4711_"
                                   If InStr(1, sEMail.ToLower, sFirmaDomain.ToLower, CompareMethod.Text) = 0 Then

                                       ' Searches contacts by business or private address; the
                                       ' values go through EscapeString before entering the SQL.
                                       sSQL = "SELECT " & DBFelderUmlauteConverter("Zähler") & " As ASPNummer, ALTATECNummer From Ansprechpartner WHERE `E-Mail`='" & MySqlHelper.EscapeString(sEMail) & "' " _
                                           & "Or `P_E-Mail`='" & MySqlHelper.EscapeString(sEMail) & "';"
                                       dr = Nothing

                                       dbcon = New MySqlConnection()
                                       dbcon.ConnectionString = DB_ConnString
                                       dbcon.Open()

                                       ' Each lookup opens its own connection and closes it before
                                       ' the next; on a hit only the first row is read and the
                                       ' address loop ends.
                                       If DatensatzExists(sSQL, dbcon, dr) Then
                                           dr.Read()
                                           bGefunden = True
                                           sALTATECNummer = NullConverter(dr, "ALTATECNummer")
                                           sASPNummer = NullConverter(dr, "ASPNummer")
                                           dr.Close()
                                           dbcon.Close()
                                           dbcon.Dispose()
                                           Exit For
                                       End If

                                       dbcon.Close()
                                       dbcon.Dispose()

                                       'Email nicht beim Ansprechpartner vorhanden, daher testen ob als adresse existent
                                       sSQL = "SELECT ALTATECNummer From Adressen WHERE `E-Mail`='" & MySqlHelper.EscapeString(sEMail) & "';"

                                       dbcon = New MySqlConnection()
                                       dbcon.ConnectionString = DB_ConnString
                                       dbcon.Open()

                                       If DatensatzExists(sSQL, dbcon, dr) Then
                                           dr.Read()
                                           bGefunden = True
                                           sALTATECNummer = NullConverter(dr, "ALTATECNummer")
                                           ' The number 0 is converted to the text "0", the same
                                           ' value the test below checks.
                                           sASPNummer = 0
                                           dr.Close()
                                           dbcon.Close()
                                           dbcon.Dispose()
                                           Exit For
                                       End If

                                       dbcon.Close()
                                       dbcon.Dispose()

                                   End If

                               End If
                           Next


                           ' Leaves the subject loop too, so the first found address decides the
                           ' outputs.
                           If bGefunden = True Then
                               Exit For
                           End If

                       End If
                   End If

               Next

               ' Blocking and grouping apply only to contact matches, not to matches found in
               ' Adressen.
               If sASPNummer <> "0" Then

                   'Ansprechpartner sperren
                   If getSVariable("maildelivery_email_sperren", "Wenn Ja wird die Emailadresse beim Ansprechpartner gesperrt, sobald eine Maildelivery von diesem Ansprechpartner empfangen wurde!", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) Then
                       ' Sets the contact's e-mail block flag; the default of the controlling
                       ' variable is "true", so this runs unless it is switched off.
                       sSQL = "UPDATE ansprechpartner SET Sperre_EMail=-1 WHERE " & DBFelderUmlauteConverter("Zähler") & "=" & sASPNummer & ";"
                       altatecClass.SQLExecute(sSQL, "", False)
                   End If

                   'Zuordnung zur Adressgruppe 3
                   If getSVariable("maildelivery_email_adressgruppe3", "Wenn Ja wird beim Ansprechpartner die Adressgruppe 3 'Email Übermittlungsfehler', sobald eine Maildelivery von diesem Ansprechpartner empfangen wurde!", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) Then

                       ' Makes sure the group "Email Übermittlungsfehler" exists in
                       ' Adressgruppen3, creating it with a new counter ID and Gruppennummer 99
                       ' when missing.
                       sSQL = "SELECT Gruppenname, Gruppe, Nummer, Gruppennummer From gruppen WHERE Gruppenname='Email Übermittlungsfehler' AND Gruppe='Adressgruppen3';"

                       dbcon = New MySqlConnection()
                       dbcon.ConnectionString = DB_ConnString
                       dbcon.Open()

                       dr = Nothing
                       bJN = altatecClass.DatensatzExists(sSQL, dbcon, dr)

                       If bJN = False Then
                           Dim sID As String = altatecClass.getZählerID("gruppen", "")

                           ' Each field is passed as type, name and value joined by Chr(7); "L"
                           ' and "T" mark the field types used.
                           altatecClass.SQLExecute(altatecClass.MakeInsertString("gruppen", "L" & Chr(7) & "Nummer" & Chr(7) & sID,
                                                                                  "T" & Chr(7) & "Gruppenname" & Chr(7) & "Email Übermittlungsfehler",
                                                                                  "T" & Chr(7) & "Gruppe" & Chr(7) & "Adressgruppen3",
                                                                                  "L" & Chr(7) & "Gruppennummer" & Chr(7) & "99"), "", False)

                       End If

                       dbcon.Close()
                       dbcon.Dispose()


                       'Zuordnung zur Adressgruppe 3:
                       sSQL = "SELECT Nummer, ASPNummer, Gruppe From aspgruppenzuordnung WHERE ASPNummer=" & sASPNummer & " AND Gruppe='Email Übermittlungsfehler';"

                       dbcon = New MySqlConnection()
                       dbcon.ConnectionString = DB_ConnString
                       dbcon.Open()

                       dr = Nothing
                       bJN = altatecClass.DatensatzExists(sSQL, dbcon, dr)

                       If bJN = False Then
                           Dim sID As String = altatecClass.getZählerID("ASPGruppenzuordnung", "")

                           altatecClass.SQLExecute(altatecClass.MakeInsertString("ASPGruppenzuordnung", "L" & Chr(7) & "Nummer" & Chr(7) & sID,
                                                                                  "L" & Chr(7) & "ASPNummer" & Chr(7) & sASPNummer,
                                                                                  "T" & Chr(7) & "Gruppe" & Chr(7) & "Email Übermittlungsfehler"), "", False)

                       End If

                       dbcon.Close()
                       dbcon.Dispose()

                   End If


               End If

           Catch ex As Exception
               ' bToJN keeps the value reached before the error, so a matched subject still
               ' returns True.
               altatecClass.altatecWriteLine("CheckMailDelivery | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "CheckMailDelivery", False, True, False, "", "", 0)
           End Try

           Return bToJN
       End Function
	
End Class
