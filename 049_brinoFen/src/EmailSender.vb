' Builds an iCalendar event text, writes it to a timestamped .ics file in the current user's home
' folder, and fills a confirmation-mail template with appointment and user data. MakeICS formats
' its timestamps through ICSDatumZeit. TBVar calls checkDeutsch, which looks up the address in the
' adressen table, to choose German or English, then takes the template from GibBestaetigungsText
' and replaces its placeholders. Option Compare Text makes = comparisons between strings in this
' class case-insensitive.
Option Compare Text

Public Class EmailSender
    Public Function MakeICS(ByVal sDatumVon As Date, ByVal sDatumBis As Date, ByVal sBetreff As String, ByVal sBemerkung As String, ByVal sOrt As String, _
                            ByVal sPrivat As String, ByVal sKategorie As String, ByVal sErrinnernJN As String, ByVal sVorwarnzeit As String) As String
        Dim strWORKSPACE As String
        Dim sICS As String

        Dim username = altatecClass.getREG("USERNAME_momentan", "")
        ' The day, month, hour, minute and second parts are not zero-padded, and two calls within
        ' the same second produce the same path.
        strWORKSPACE = altatecClass.getUserHome(username) & Day(Now()) & Month(Now()) & Year(Now()) & Hour(Now()) & Minute(Now()) & Second(Now()) & ".ics"

        sICS = "BEGIN:VCALENDAR" & vbCrLf
        sICS = sICS & "PRODID:altatec.terminplaner" & vbCrLf
        sICS = sICS & "VERSION:2.0" & vbCrLf
        sICS = sICS & "METHOD:PUBLISH" & vbCrLf

        sICS = sICS & "BEGIN:VEVENT" & vbCrLf
        sICS = sICS & "CATEGORIES:" & sKategorie & vbCrLf
        sICS = sICS & "CLASS:PUBLIC" & vbCrLf
        sICS = sICS & "CREATED:" & ICSDatumZeit(Date.Now) & vbCrLf
        ' Each line break in the remark becomes the two characters \n, the iCalendar escape, so
        ' the description stays a single property line.
        sICS = sICS & "DESCRIPTION:" & Replace(sBemerkung, vbCrLf, "\n") & vbCrLf
        sICS = sICS & "DTEND:" & ICSDatumZeit(sDatumBis) & vbCrLf
        sICS = sICS & "DTSTAMP:" & ICSDatumZeit(Date.Now) & vbCrLf
        sICS = sICS & "DTSTART:" & ICSDatumZeit(sDatumVon) & vbCrLf
        sICS = sICS & "LAST-MODIFIED:" & ICSDatumZeit(Date.Now) & vbCrLf
        sICS = sICS & "LOCATION:" & sOrt & vbCrLf
        sICS = sICS & "ORGANIZER;CN=" & Chr(34) & username & Chr(34) & ":mailto:" & altatecClass.gUserEMail & vbCrLf
        sICS = sICS & "SUMMARY:" & sBetreff & vbCrLf

        ' The UID is built from the same unpadded timestamp parts as the file name.
        sICS = sICS & "UID:" & Day(Now()) & Month(Now()) & Year(Now()) & Hour(Now()) & Minute(Now()) & Second(Now()) & vbCrLf

        ' An alarm is added only when the flag is "1". For example, sVorwarnzeit "15" gives
        ' TRIGGER:-PT15M, which means 15 minutes before DTSTART.
        If sErrinnernJN = "1" Then
            sICS = sICS & "BEGIN:VALARM" & vbCrLf
            sICS = sICS & "TRIGGER:-PT" & sVorwarnzeit & "M" & vbCrLf
            sICS = sICS & "ACTION:DISPLAY" & vbCrLf
            sICS = sICS & "DESCRIPTION:Reminder" & vbCrLf
            sICS = sICS & "END:VALARM" & vbCrLf
        End If

        sICS = sICS & "END:VEVENT" & vbCrLf
        sICS = sICS & "END:VCALENDAR" & vbCrLf
        ' Passing False replaces any file already at that path, and the caller gets back the same
        ' text that was written.
        My.Computer.FileSystem.WriteAllText(strWORKSPACE, sICS, False)

        Return sICS
    End Function

    Public Function checkDeutsch(ByVal altatecNr As Long) As Boolean
        Dim ret As Boolean
        Dim sErrorMessage As String = ""

        ' altatecNr is a Long, so only a number is ever concatenated into the SQL text.
        Dim sSQL As String = "SELECT BasisNr FROM adressen WHERE ALTATECNummer = " & altatecNr & ";"
        Dim dt As DataTable = altatecClass.getDataTable(sSQL, sErrorMessage, "")
        ' String.Equals(Object) compares ordinally, so Option Compare Text does not apply here.
        ' The result is False only when the first column holds exactly the string "Englisch". No
        ' table, no rows, DBNull or any other value gives True.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) AndAlso "Englisch".Equals(dt.Rows(0)(0)) Then
            ret = False
        Else 'alles andere wird als deutsch eingestuft...
            ret = True
        End If

        Return ret
    End Function

    ' Definierte Vorlageninhalte mit Adressendaten ergänzen
    Function TBVar(ByVal startDatum As Date, ByVal endDatum As Date, ByVal ort As String, ByVal fuerMA As String, ByVal altatecNummer As Long) As String
        Dim bIstDeutsch As Boolean = checkDeutsch(altatecNummer)
        Dim sBestaetigung = GibBestaetigungsText(bIstDeutsch)
        ' Only the calendar date is compared to decide multi-day.
        Dim bistMultiDate As Boolean = startDatum.Date <> endDatum.Date
        Dim sTagFormat As String = "dd.MM.yyyy"
        Dim sZeitformat As String = "HH:mm"
        If Not bIstDeutsch Then
            ' The escaped slash stays literal whatever the culture's date separator; hh is a
            ' 12-hour clock, and the times are written with the invariant culture so that tt
            ' gives AM or PM.
            sTagFormat = "MM\/dd\/yyyy"
            sZeitformat = "hh:mm tt"
        End If

        ' From here on, a failing replacement is skipped and its placeholder stays in the text,
        ' while the method still returns.
        On Error Resume Next
        sBestaetigung = Replace(sBestaetigung, "@@Tag1@@", Format(startDatum, sTagFormat))
        sBestaetigung = Replace(sBestaetigung, "@@Tag2@@", Format(endDatum, sTagFormat))
        sBestaetigung = Replace(sBestaetigung, "@@Zeit1@@", startDatum.ToString(sZeitformat, Globalization.CultureInfo.InvariantCulture))
        ' Same-day example ending at 14:30: @@Zeit2@@ becomes "14:30", or "02:30 PM" in English.
        If Not bistMultiDate Then
            sBestaetigung = Replace(sBestaetigung, "@@Zeit2@@", endDatum.ToString(sZeitformat, Globalization.CultureInfo.InvariantCulture))
        Else
            ' For a multi-day appointment, the end date is placed before the time, for example
            ' "<date> um 14:30" in German or "<date> at 02:30 PM" in English.
            sBestaetigung = Replace(sBestaetigung, "@@Zeit2@@", Format(endDatum, sTagFormat) & If(bIstDeutsch, " um ", " at ") & endDatum.ToString(sZeitformat, Globalization.CultureInfo.InvariantCulture))
        End If


        ' Each user value defaults to an empty string, so a missing setting simply removes its
        ' placeholder.
        sBestaetigung = Replace(sBestaetigung, "@@Anwender@@", altatecClass.getREG("USERNAME_momentan", ""))
        sBestaetigung = Replace(sBestaetigung, "@@Ort@@", ort)
        sBestaetigung = Replace(sBestaetigung, "@@FuerMA@@", fuerMA)
        sBestaetigung = Replace(sBestaetigung, "@@AnwenderTel@@", altatecClass.getREG("M_Telefon", ""))
        sBestaetigung = Replace(sBestaetigung, "@@AnwenderFax@@", altatecClass.getREG("M_Telefax", ""))
        sBestaetigung = Replace(sBestaetigung, "@@AnwenderMobil@@", altatecClass.getREG("M_Mobil", ""))
        sBestaetigung = Replace(sBestaetigung, "@@AnwenderEmail@@", altatecClass.getREG("UserEMail", ""))

        Return sBestaetigung
    End Function

    ''' <summary>
    ''' Liest den Template für die Mail from Registry
    ''' </summary>
    ''' <param name="istDeutsch"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GibBestaetigungsText(Optional ByVal istDeutsch As Boolean = True) As String
        ' The keys are the prefix plus a two-digit number. With z from 1 to 10, this reads TBT01
        ' to TBT10, or ETBT01 to ETBT10 for English.
        Dim s As String = "TBT"
        If Not istDeutsch Then
            s = "ETBT"
        End If


        Dim ret As String = ""
        For z As Integer = 1 To 10
            Dim strZahlTag As String = ""
            If z < 10 Then strZahlTag = strZahlTag & "0" & z Else strZahlTag = strZahlTag & z
            ret = ret & altatecClass.getREG(s & strZahlTag, "") & vbCrLf
        Next
        ' Missing keys add empty lines, and Trim removes leading and trailing blank lines and
        ' spaces but keeps empty lines in the middle.
        Return ret.Trim()
    End Function


    Private Function ICSDatumZeit(ByVal dtm As DateTime) As String
        Dim sDatumZeit As String

        ' The output is zero-padded as yyyyMMddTHHmmss with no Z or time zone, so the times are
        ' taken as local. For example, 9:05:07 on any day ends in T090507.
        sDatumZeit = String.Format("{0:0000}{1:00}{2:00}T{3:00}{4:00}{5:00}", dtm.Year, dtm.Month, dtm.Day, dtm.Hour, dtm.Minute, dtm.Second)
        Return sDatumZeit
    End Function
End Class
