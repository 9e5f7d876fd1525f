' Exports the article table as a delimited text file that carries up to ten sub-articles per row,
' then optionally uploads it by SFTP. Cardio_cekom reads its settings through
' altatecClass.getSVariable and builds a fixed header. It then reads the main articles through one
' ADODB recordset and, for each article, opens a second connection to fetch that article's
' sub-articles. All rows go into one in-memory string, which is written to disk once at the end
' and then uploaded if enabled. The Boolean parameter selects between two runs: the normal one
' writes artikel.csv with the purchase price column, and the other first starts an external
' reorganisation program, writes artikel2.csv from the dblLegierungszuschlag column, and
' afterwards sets that column back to zero.
Option Compare Text

Imports System.IO
Imports System.Security.Permissions
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports System.Web

Partial Public Class ServerClass


    ''' <summary>
    ''' Option Compare Text makes the string comparisons below case-insensitive. The settings read
    ''' before the Try (separator, qualifier, header flag, FTP flag) go through CInt or CBool, so a
    ''' stored value that is not a number or Boolean text throws straight to the caller instead of
    ''' being logged.
    ''' </summary>
    Public Shared Sub Cardio_cekom(bEKletzterEKBerechnungJN As Boolean)
        ' Counts the main-article rows written; it is shown as console progress and in the final
        ' log line.
        Dim lDS_Counter As Long = 0 'Zähler für Anzahl der Datensätze
        ' Holds the whole file body; nothing reaches the disk until every row has been read.
        Dim s As String = ""  'Daten
        ' sEK and sVK are strings, so the Double produced by CDbl becomes text using the current
        ' culture, and the decimal mark follows the machine's regional settings.
        Dim sEK As String = ""  'EK
        Dim sVK As String = ""  'VK
        ' The file name is appended to this directory without a separator later on, so a stored
        ' value must end with a path separator, as the default does.
        Dim sCSVExportPFad As String = altatecClass.getSVariable("cekom_csv_export_pfad", "cekom CSV-Export-Pfad", altatecClass.gWAVPfad & "cekom\", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
        Dim sCSVExportFeldtrenner As Integer
        Dim sCSVExportFeldtrennerAnfuehrungszeichen As Integer
        Dim bheaderExportieren As Boolean
        Dim sheader As String = ""
        ' Only used to build the header names of the ten sub-article blocks.
        Dim sIndex As String = ""  '01 bis 10 für die Unterartikel

        ' Both settings are character codes, not characters; Chr turns them into the field
        ' separator and the qualifier placed around text columns.
        sCSVExportFeldtrenner = CInt(altatecClass.getSVariable("cekom_feldtrenner", "cekom Feldtrenner", "59", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)) '59 = ;  - Semikolon
        sCSVExportFeldtrennerAnfuehrungszeichen = CInt(altatecClass.getSVariable("cekom_textqualifizierer", "cekom Textqualifizierer", "34", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)) '34 = "
        bheaderExportieren = CBool(altatecClass.getSVariable("cekom_header_export_jn", "cekom Headerzeile exportieren JN", True.ToString, altatecClass.e_altatec_return_type.rt_string, False, False, "", False))
        Dim sFTPServer As String = ""
        Dim sFTPUser As String = ""
        Dim sFTPPWD As String = ""
        Dim bFTPActiveJN As Boolean = False

        ' This step runs before any article is read, so the export sees whatever the external
        ' program leaves in the table.
        If bEKletzterEKBerechnungJN Then
            altatecClass.altatecWriteLine("Starte Cardio EK-ReOrg...", "gelb", 200, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
            ' Shell3 starts WordModul.exe with the argument CeKomReOrg; the completion line below
            ' is logged as soon as Shell3 returns.
            altatecClass.Shell3("WordModul.exe", "CeKomReOrg", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
            altatecClass.altatecWriteLine("Cardio EK-ReOrg ist abgeschlossen", "gelb", 200, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
        End If

        ' The header has 9 main columns followed by 10 blocks of 6 sub-article columns, 69 in
        ' total, each name wrapped in the qualifier. Their order must match the order in which the
        ' row loop appends values.
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_EK" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_VK" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_MwSt" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_SETJN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Artikel_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        ' Every block lists UMenge, Nummer, Artikelnummer, VBestand, EAN and EOL, which is the
        ' same order the sub-article loop appends its fields.
        sIndex = "01"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "02"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "03"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "04"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "05"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "06"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "07"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "08"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "09"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)

        sIndex = "10"
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_UMenge" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Nummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_Artikelnummer" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_VBestand" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EAN" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
        ' The last header name gets no trailing separator, so the header holds 68 separators,
        ' while every data row ends with a separator after its 69th field.
        sheader &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & "Unterartikel" & sIndex & "_EOL" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen)

        ' The server, user and target path below are only used when this flag is True.
        bFTPActiveJN = CBool(altatecClass.getSVariable("cekom_ftp_jn", "cekom FTP JN", True.ToString, altatecClass.e_altatec_return_type.rt_string, False, False, "", False))
        sFTPServer = altatecClass.getSVariable("cekom_ftp_server", "cekom FTP-Server", "203.0.113.10", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
        sFTPUser = altatecClass.getSVariable("cekom_ftp_user", "cekom FTP-User", "exportuser", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
        sFTPPWD = altatecClass.getSVariable("cekom_ftp_pwd", "cekom FTP-Passwort", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

        Dim sFTPZielPfad As String = altatecClass.getSVariable("cekom_ftp_zielpfad", "cekom FTP-Zielpfad", "/home/exportuser/daten/", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)


        ' The loop reads the result columns by these aliases. dblLegierungszuschlag is exposed as
        ' Artikel_Last_EK and becomes the EK value in the second mode.
        Dim sSQLRS As String = "SELECT "
        sSQLRS &= "Nummer AS Artikel_Nummer, dblLegierungszuschlag AS Artikel_Last_EK, "
        sSQLRS &= "ArtikelNummerKunde AS Artikel_Artikelnummer, "
        sSQLRS &= "dblTotalBestand AS Artikel_VBestand, "
        sSQLRS &= "EKPreis AS Artikel_EK, "
        sSQLRS &= "PreisEuro AS Artikel_VK, "
        sSQLRS &= "MwSt AS Artikel_MwSt, "
        sSQLRS &= "EANCode AS Artikel_EAN, "
        sSQLRS &= "SonstigesJN10 AS Artikel_SETJN, "
        sSQLRS &= "EOL AS Artikel_EOL "
        sSQLRS &= "FROM artikel"
        sSQLRS &= ";"

        ' A stored query replaces this default. It must still return every alias the loop reads by
        ' name. A missing EK or VK alias falls back to 0 through the Try blocks, but any other
        ' missing alias throws to the outer Catch and ends the export without a new file.
        sSQLRS = altatecClass.getSVariable("cekom_sql_artikel_neu3", "cekom SQL-String für die Artikel", sSQLRS, altatecClass.e_altatec_return_type.rt_string, False, False, "", True)


        Try
            ' If the directory is missing, nothing is exported, but in the second mode the reset
            ' further down still runs.
            If altatecClass.DirExists(sCSVExportPFad, True) = True Then

                ' The mode picks the file name, so both runs can write into the same directory
                ' without overwriting each other.
                If Not bEKletzterEKBerechnungJN Then
                    sCSVExportPFad &= "artikel.csv"
                Else
                    sCSVExportPFad &= "artikel2.csv"
                End If
                ' The old file is removed before any data is read, so an export that fails
                ' afterwards leaves neither the old file nor a new one.
                If altatecClass.FileExists(sCSVExportPFad) Then

                    Kill(sCSVExportPFad)
                End If

                If bEKletzterEKBerechnungJN = False Then
                    altatecClass.altatecWriteLine("Start Cardio cekom Artikel-CSV Export...", "cyan", 200, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                Else
                    altatecClass.altatecWriteLine("Start Cardio cekom Artikel-CSV Export 2...", "cyan", 200, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                End If

                ' With adUseClient, ADO fetches the result to the client before the loop walks it.
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection

                ' Open sits outside the inner Try, so a failed connection skips that Finally and
                ' goes straight to the outer Catch.
                cn.Open(altatecClass.mySQL_ConnString)
                Try
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                rs.Open(sSQLRS, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                Do Until rs.EOF = True
                    ' Second mode takes Artikel_Last_EK as read; normal mode appends "" and
                    ' converts with CDbl, so a NULL becomes empty text, CDbl throws, and the value
                    ' becomes 0.
                    If bEKletzterEKBerechnungJN = True Then
                        Try
                            ' Any exception while reading this field, such as a column missing
                            ' from a custom query, gives 0.
                            sEK = rs.Fields("Artikel_Last_EK").Value
                        Catch ex As Exception
                            sEK = CDbl(0)
                        End Try
                    Else
                        Try
                            sEK = CDbl(rs.Fields("Artikel_EK").Value & "")
                        Catch ex As Exception
                            sEK = CDbl(0)
                        End Try
                    End If
                    Try
                        ' Same fallback as the EK: an empty or unconvertible value gives 0.
                        sVK = CDbl(rs.Fields("Artikel_VK").Value & "")
                    Catch ex As Exception
                        sVK = CDbl(0)
                    End Try
                    ' Article number, stock, EK, VK, VAT, set flag and EOL are written unquoted;
                    ' the customer article number and EAN are wrapped in the qualifier. Values are
                    ' placed as they are, between the qualifiers.
                    s = s & rs.Fields("Artikel_Nummer").Value & "" & Chr(sCSVExportFeldtrenner)
                    s = s & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & rs.Fields("Artikel_Artikelnummer").Value & "" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
                    s = s & rs.Fields("Artikel_VBestand").Value & "" & Chr(sCSVExportFeldtrenner)
                    s = s & sEK & Chr(sCSVExportFeldtrenner)
                    s = s & sVK & Chr(sCSVExportFeldtrenner)
                    s = s & rs.Fields("Artikel_MwSt").Value & "" & Chr(sCSVExportFeldtrenner)
                    s = s & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & rs.Fields("Artikel_EAN").Value & "" & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
                    s = s & rs.Fields("Artikel_SETJN").Value & "" & Chr(sCSVExportFeldtrenner)
                    s = s & rs.Fields("Artikel_EOL").Value & "" & Chr(sCSVExportFeldtrenner)

                    ' Counts the sub-article slots from 1 to 10 for the current article.
                    Dim iUArt As Integer = 0
                    'Schauen ob es hierzu auch Unterartikel gibt -->
                    sSQLRS = "SELECT "
                    sSQLRS &= "stammartikel.UnterartikelMenge AS Unterartikel_UMenge, "
                    sSQLRS &= "artikel.Nummer AS Unterartikel_Nummer, "
                    sSQLRS &= "artikel.ArtikelNummerKunde AS Unterartikel_Artikelnummer, "
                    sSQLRS &= "artikel.dblTotalBestand AS Unterartikel_VBestand, "
                    sSQLRS &= "artikel.EANCode AS Unterartikel_EAN, "
                    sSQLRS &= "artikel.EOL AS Unterartikel_EOL "
                    sSQLRS &= "FROM artikel INNER JOIN stammartikel On artikel.Nummer = stammartikel.TeilArtikelNummer "
                    ' Val makes the condition numeric. A NULL or non-numeric article number gives
                    ' 0, so the query then looks for StammArtikelNummer=0. Overwriting sSQLRS here
                    ' does not affect the main loop, because rs was opened with the earlier text.
                    sSQLRS &= "WHERE stammartikel.StammArtikelNummer=" & Val(rs.Fields("Artikel_Nummer").Value & "") & ";"

                    Dim rs2 As New ADODB.Recordset
                    ' A separate connection is opened and closed for every main article, so N
                    ' articles mean N extra connections.
                    Dim cn2 As New ADODB.Connection

                    cn2.Open(altatecClass.mySQL_ConnString)
                    Try
                    rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    rs2.Open(sSQLRS, cn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                    iUArt = 1

                    ' Runs exactly ten times and writes six fields each time, so every row has 60
                    ' sub-article fields. With 3 sub-articles, slots 1 to 3 carry data and slots 4
                    ' to 10 are empty. Any sub-articles after the tenth are never read.
                    Do Until iUArt > 10
                        ' Empty slots still put quoted empty values in the Artikelnummer and EAN
                        ' positions, so the columns keep the same quoting as filled slots.
                        If rs2.EOF Then
                            'Fehlende Werte hier füllen
                            s &= Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrenner)

                        Else

                            s &= rs2.Fields("Unterartikel_UMenge").Value & "" & Chr(sCSVExportFeldtrenner)
                            s &= rs2.Fields("Unterartikel_Nummer").Value & "" & Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & rs2.Fields("Unterartikel_Artikelnummer").Value & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
                            s &= rs2.Fields("Unterartikel_VBestand").Value & "" & Chr(sCSVExportFeldtrenner)
                            s &= Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & rs2.Fields("Unterartikel_EAN").Value & Chr(sCSVExportFeldtrennerAnfuehrungszeichen) & Chr(sCSVExportFeldtrenner)
                            s &= rs2.Fields("Unterartikel_EOL").Value & "" & Chr(sCSVExportFeldtrenner)

                            ' The recordset only advances after a filled slot; once EOF is
                            ' reached, all remaining slots take the empty branch.
                            rs2.MoveNext()
                        End If
                        iUArt += 1
                    Loop

                    Finally
                    ' Runs even when a field read throws. The state check avoids calling Close on
                    ' a recordset that never opened.
                    If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                    cn2.Close()
                    End Try

                    ' vbNewLine (CR LF) ends each data row.
                    s &= vbNewLine

                    lDS_Counter += 1
                    ' The counter overwrites itself at column 0, row 2 of the console. DoEvents
                    ' processes pending window messages during the long loop.
                    Console.CursorLeft = 0
                    Console.CursorTop = 2
                    Console.WriteLine(lDS_Counter)
                    System.Windows.Forms.Application.DoEvents()
                    rs.MoveNext()
                Loop

                Finally
                ' Closes the main recordset and connection whether the loop completed or threw.
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
                cn.Close()
                End Try

                ' The header is prepended only after all rows exist, because the rows are built
                ' first.
                If bheaderExportieren Then s = sheader & vbNewLine & s

                Dim fs As FileStream = File.Create(sCSVExportPFad) 'Datei anlegen
                ' The True flag only affects GetPreamble; GetBytes returns no byte order mark, so
                ' the file starts directly with its content.
                Dim by() As Byte = New System.Text.UTF8Encoding(True).GetBytes(s)
                fs.Write(by, 0, by.Length)
                fs.Close()


                ' The count covers main articles only, not sub-articles.
                altatecClass.altatecWriteLine(lDS_Counter & " Artikel exportiert (Datei: '" & sCSVExportPFad & "')!", "grau", 100, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)



                If bFTPActiveJN = True Then
                    ' SFTPUpload sends the file just written. An empty return means success, and
                    ' any other text is treated as the error message.
                    Dim sFTPErrortxt As String = altatecClass.SFTPUpload(sCSVExportPFad, sFTPUser, sFTPPWD, sFTPServer, sFTPZielPfad)

                    If sFTPErrortxt = "" Then
                        altatecClass.altatecWriteLine("Datei '" & sCSVExportPFad & "' wurde erfolgreich via SFTP übertragen!", "grau", 100, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                    Else
                        altatecClass.altatecWriteLine("SFTP-Fehler, Datei '" & sCSVExportPFad & "'!" & vbNewLine & sFTPErrortxt, "rot", 100, True, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                    End If
                End If
                s = ""
                sheader = ""
                ' Only the final message differs between the two modes.
                If bEKletzterEKBerechnungJN = False Then
                    altatecClass.altatecWriteLine("Fertig!", "gruen", 7000, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                Else
                    altatecClass.altatecWriteLine("Fertig 2!", "gruen", 7000, False, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                End If
            Else
                'Verzeichnis nicht gefunden
                altatecClass.altatecWriteLine("Konnte Verzeichnis '" & sCSVExportPFad & "' nicht finden!", "rot", 6000, True, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
            End If

            ' The reset sits outside the directory check. In EK mode it therefore also runs when
            ' the directory was not found or the upload failed. It is skipped only when an earlier
            ' step threw into the outer Catch. Errors from the reset itself are logged.
            Try
                If bEKletzterEKBerechnungJN = True Then
                    ' SQLExecute returns error text, and empty means success. The WHERE clause
                    ' touches only nonzero rows; under SQL comparison rules, rows where the value
                    ' is NULL do not match.
                    Dim sErr As String = altatecClass.SQLExecute("UPDATE artikel SET dblLegierungszuschlag=0 WHERE dblLegierungszuschlag<>0;", "", False)
                    If sErr <> "" Then altatecClass.altatecWriteLine(sErr, "rot", 6000, True, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
                End If
            Catch ex As Exception
                altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
            End Try

        Catch ex As Exception
            ' Errors from the directory check through the upload end up here. The exception is
            ' logged and not rethrown, so the call returns normally.
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, "0", "", "", "Cardio_cekom", False, True, False, "", "", 0L)
            Exit Sub
        End Try

    End Sub

End Class
