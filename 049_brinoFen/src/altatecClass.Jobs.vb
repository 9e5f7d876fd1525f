Imports System.Xml.Linq

''' <summary>Jobs of the altatec server (ServerClass.StartServer) that altatecClass carries.</summary>
Partial Public Class altatecClass

    Private Shared Sub JobFehler(ByVal sJob As String, ByVal sErr As String)
        If sErr <> "" Then altatecWriteLine(sJob & " | " & sErr, "rot", 0, True, "0", "", "", sJob, False, True, False, "", "", 0L)
    End Sub

    ''' <summary>Fills missing coordinates of the addresses (adressenzusatz) from s_wgs84 by postcode.</summary>
    Public Shared Sub GeoReOrg()
        JobFehler("GeoReOrg", SQLExecute("INSERT INTO adressenzusatz (ALTATECNummer) SELECT a.ALTATECNummer FROM adressen a " &
                                         "LEFT JOIN adressenzusatz z ON z.ALTATECNummer = a.ALTATECNummer WHERE z.ALTATECNummer IS NULL;", "", False))
        JobFehler("GeoReOrg", SQLExecute("UPDATE adressenzusatz z INNER JOIN adressen a ON a.ALTATECNummer = z.ALTATECNummer " &
                                         "INNER JOIN s_wgs84 w ON w.ZIPCODE = a.PLZ AND (w.COUNTRYCODE = a.Land OR COALESCE(a.Land,'') = '') " &
                                         "SET z.Latitude = w.LATITUDE, z.Longitude = w.LONGITUDE " &
                                         "WHERE COALESCE(z.Latitude,0) = 0 AND COALESCE(z.Longitude,0) = 0;", "", False))
    End Sub

    ''' <summary>
    ''' Marks the addresses that have delivery addresses (HatLieferadrJN): a delivery address is an
    ''' address with IstLieferJN and the same customer number.
    ''' </summary>
    Public Shared Sub HatAdrLieferAdr()
        JobFehler("HatAdrLieferAdr", SQLExecute("UPDATE adressen a SET a.HatLieferadrJN = IF(EXISTS(SELECT 1 FROM (SELECT Kundennummer FROM adressen " &
                                                "WHERE IstLieferJN <> 0 AND COALESCE(Kundennummer,'') <> '') l WHERE l.Kundennummer = a.Kundennummer), -1, 0) " &
                                                "WHERE COALESCE(a.IstLieferJN,0) = 0;", "", False))
    End Sub

    ''' <summary>
    ''' Sets s_user.PWDmussGeaendertJN for users whose password is older than the days of the
    ''' setting altatec_pwd_gueltig_tage (0 = never).
    ''' </summary>
    Public Shared Sub CheckPWDmussGeaedertWerden()
        Dim iTage As Integer = CInt(Val(getSVariable("altatec_pwd_gueltig_tage", "Nach wie vielen Tagen ein Kennwort geändert werden muss (0 = nie)", "0", e_altatec_return_type.rt_string, False, False, "", False)))
        If iTage <= 0 Then Return
        JobFehler("CheckPWDmussGeaedertWerden", ExecuteP("UPDATE s_user SET PWDmussGeaendertJN = -1 WHERE AnwenderInaktiv = 0 AND " &
                                                           "(PasswortGeaendertAm IS NULL OR PasswortGeaendertAm < @p0);", "", Now.AddDays(-iTage)))
    End Sub

    ''' <summary>
    ''' Reads the news feed (RSS, address in the setting altatec_news_url) into gruppen (Gruppe
    ''' 'News': title in SMTPUsername, link in Homepage, HTML text in Beschreibung), which the
    ''' selection menu shows.
    ''' </summary>
    Public Shared Sub GetNewsContent()
        Dim sURL As String = getSVariable("altatec_news_url", "Adresse des RSS-Feeds für die News im Auswahlmenü (leer = keine News)", "", e_altatec_return_type.rt_string, False, False, "", False)
        If sURL.Trim = "" Then Return
        Try
            Dim xd As XDocument
            Using wc As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                xd = XDocument.Parse(wc.DownloadString(sURL.Trim))
            End Using
            Dim items = xd.Descendants("item").Take(20).ToList
            If items.Count = 0 Then Return
            JobFehler("GetNewsContent", SQLExecute("DELETE FROM gruppen WHERE Gruppe='News';", "", False))
            For Each it In items
                InsertP("gruppen", "", "L" & C & "Nummer" & C & getZählerID("gruppen", ""), "T" & C & "Gruppe" & C & "News",
                        "T" & C & "SMTPUsername" & C & CStr(it.Element("title")), "T" & C & "Homepage" & C & CStr(it.Element("link")),
                        "M" & C & "Beschreibung" & C & CStr(it.Element("description")), "DZ" & C & "Datum" & C & "")
            Next
        Catch ex As Exception
            WriteErrLog(ex, "GetNewsContent", "")
        End Try
    End Sub

End Class
