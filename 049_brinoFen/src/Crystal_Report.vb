' Loads a Crystal Reports .rpt file and configures it from a list of KEY=value command strings:
' record selection, sort fields, formula fields, paper options, database logon and subreport
' filters. It then exports the report to PDF, prints it, shows it as a PDF preview, or returns it
' to the caller. Drucken and DruckSpooler build that command array and pass it to CR_Drucken.
' AddToDruckspooler queues a job as a row in s_druckspooler, and each DruckSpooler call takes the
' lowest-numbered row, runs it and deletes it. The shared mSortIndex couples CR_Drucken with
' SetSortFieldContents, so sort fields fill the report's sort slots in command order.
' DruckenVorschau passes the same keys on the command line of an external viewer process instead.
Option Compare Text
Option Explicit On
Option Strict Off
Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.IO
Imports System.Linq
Imports brinoFen.altatecClass

Public Class Crystal_Report

    ''' <summary>
    ''' This is the slot the next SetSortFieldContents call overwrites. CR_Drucken resets it to 0 for
    ''' each report, and it advances by one per call that does not throw.
    ''' </summary>
    Public Shared mSortIndex As Integer = 0

    ''' <param name="bPrintButton">'Haupt-Report enthält einen PrintButton. Der Report wird angezeigt/exportiert. Der Print-Dialog kann dann über einen normalen Button geöffnet werden.'</param>
    ''' <param name="bVORSCHAU">True=Vorschau</param>
    Public Overloads Shared Function CR_Drucken(sCommand As String(), ByRef iExport As Integer, ByRef bPrintButton As Boolean, ByRef bVORSCHAU As Boolean, ByVal bDisposeJN As Boolean) As ReportDocument

        ' Element 0 of sCommand is never read, and each later element is a KEY=value string whose
        ' key is matched case-insensitively; unknown keys and empty slots match no case and are
        ' ignored. The result is the loaded report only when the .rpt file exists and bDisposeJN
        ' is False, otherwise Nothing. iExport, bPrintButton and bVORSCHAU are ByRef, so the
        ' EXPORT, PRINTBUTTON and VORSCHAU keys overwrite the caller's variables. A preview shown
        ' as PDF also sets bVORSCHAU back to False.
        CR_Drucken = Nothing

        Dim report As New ReportDocument()

        ' SORTFIELD holds one or more TABLE.FIELD entries separated by "|", each optionally
        ' prefixed by "+" or "-"; the curly braces are stripped when the key is parsed.
        Dim sSortField As String = ""
        Dim sSortFieldParts() As String
        Dim sSortFields() As String


        ' REPORTFORMULA holds one or more NAME~CONTENTS entries separated by "|", which
        ' SetReportFormulaContents applies one by one.
        Dim sReportFormula As String = ""
        Dim sReportFormulaParts() As String
        Dim sReportFormulas() As String

        Dim sRPTDatei As String = ""
        Dim sPDFDatei As String = ""
        Dim sDruckername As String = ""
        Dim iAnzahlKopien As Integer = 1
        Dim sSelectionFormula As String = ""

        ' Arrays are reference types, so bCommand is the caller's array itself and not a copy.
        Dim bCommand() As String = sCommand
        Dim bQuerformat As Boolean = False
        Dim bOhneDB As Boolean = False
        Dim bPaperA4 As Boolean = False
        Dim bZUGFeRD As Boolean = False '20150518

        Dim sAUFTRAGSNUMMER As String = ""
        Dim sZeile As String
        Dim i As Integer

        Dim subRepAllSelectionFormula As String = ""

        Dim subRep1Name As String = ""
        Dim subRep2Name As String = ""
        Dim subRep3Name As String = ""
        Dim subRep4Name As String = ""
        Dim subRep5Name As String = ""

        Dim subRep1SelectionFormula As String = ""
        Dim subRep2SelectionFormula As String = ""
        Dim subRep3SelectionFormula As String = ""
        Dim subRep4SelectionFormula As String = ""
        Dim subRep5SelectionFormula As String = ""

        Dim subRep6Name As String = ""
        Dim subRep6SelectionFormula As String = ""

        Dim subRep7Name As String = ""
        Dim subRep7SelectionFormula As String = ""

        Dim subRep8Name As String = ""
        Dim subRep8SelectionFormula As String = ""


        Dim subRep9Name As String = ""
        Dim subRep9SelectionFormula As String = ""

        Dim subRep10Name As String = ""
        Dim subRep10SelectionFormula As String = ""

        Dim subRep11Name As String = ""
        Dim subRep11SelectionFormula As String = ""

        Dim bCRVorschauInPDF As Boolean '20191103
        ' Read outside any Try, so a failure here ends CR_Drucken before any report work. Option
        ' Strict is Off, so the returned setting text is converted to Boolean implicitly.
        Dim bCR_Raender_0 As Boolean = getSVariable("cr_raender_auf_0_setzen_jn", "Wenn 'Ja' werden alle 4 Ränder auf '0' gesetzt.", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

        ' The whole parse loop sits in one Try: a line that throws, for example one with no "=",
        ' ends parsing there. Keys already read stay set, and the report is still processed with
        ' them.
        Try

            ' Parsing starts at index 1, matching Drucken and DruckSpooler, which fill their
            ' arrays from index 1 onward.
            If bCommand.Count - 1 >= 1 Then

                For i = 1 To bCommand.Count() - 1


                    ' The key is the text before the first "="; each value below is Split(...)(1),
                    ' the text between the first and second "=". "SelectionFormula={a.b}=5" would
                    ' therefore yield only "{a.b}", which is why callers encode "=" as "~" inside
                    ' values.
                    sZeile = Split(bCommand(i), "=")(0).ToUpper

                    Select Case sZeile

                        Case "RPT"
                            sRPTDatei = Split(bCommand(i), "=")(1).Trim

                        Case "SELECTIONFORMULA"
                            ' "~" becomes "=" again, so "SelectionFormula={Auftrag.Nummer}~5" sets
                            ' the formula {Auftrag.Nummer}=5.
                            sSelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "PDF"
                            sPDFDatei = Split(bCommand(i), "=")(1).Trim

                        Case "DRUCKER"
                            sDruckername = Split(bCommand(i), "=")(1).Trim

                        Case "ANZAHLKOPIEREN"
                            ' With Option Strict Off the string is converted to Integer
                            ' implicitly; a non-numeric value throws and ends parsing at this
                            ' line.
                            iAnzahlKopien = Split(bCommand(i), "=")(1).Trim

                        Case "EXPORT"
                            ' iExport only affects the preview decision below: 0 disables the PDF
                            ' preview window.
                            iExport = CInt(Split(bCommand(i), "=")(1).Trim)

                        Case "ZUGFERD"
                            Select Case Split(bCommand(i), "=")(1).Trim.ToUpper
                                ' The same set of accepted "yes" words is used for every flag key:
                                ' YES, Y, 1, -1, J and JA, compared after ToUpper. Any other
                                ' value, including an empty one, sets the flag to False.
                                Case "YES", "Y", "1", "-1", "J", "JA"
                                    bZUGFeRD = True
                                Case Else
                                    bZUGFeRD = False
                            End Select

                        Case "AUFTRAGSNUMMER"
                            sAUFTRAGSNUMMER = Split(bCommand(i), "=")(1).Trim

                        Case "PRINTBUTTON"
                            Select Case Split(bCommand(i), "=")(1).Trim.ToUpper
                                Case "YES", "Y", "1", "-1", "J", "JA"
                                    bPrintButton = True

                                Case Else
                                    bPrintButton = False

                            End Select

                        Case "VORSCHAU"
                            Select Case Split(bCommand(i), "=")(1).Trim.ToUpper
                                Case "YES", "Y", "1", "-1", "J", "JA"
                                    bVORSCHAU = True

                                Case Else
                                    bVORSCHAU = False
                            End Select

                        ' The KEINVORSCHAUINPDF key fills bCRVorschauInPDF; a True value
                        ' suppresses the PDF preview in the decision further down.
                        Case "KEINVORSCHAUINPDF"
                            Select Case Split(bCommand(i), "=")(1).Trim.ToUpper
                                Case "YES", "Y", "1", "-1", "J", "JA"
                                    bCRVorschauInPDF = True

                                Case Else
                                    bCRVorschauInPDF = False
                            End Select

                        Case "PAPERA4"
                            Select Case Split(bCommand(i), "=")(1).Trim.ToUpper
                                Case "YES", "Y", "1", "-1", "J", "JA"
                                    bPaperA4 = True

                                Case Else
                                    bPaperA4 = False
                            End Select

                        Case "OHNEDB"
                            Select Case Split(bCommand(i), "=")(1).Trim.ToUpper
                                Case "YES", "Y", "1", "-1", "J", "JA"
                                    bOhneDB = True
                                Case Else
                                    bOhneDB = False

                            End Select

                        Case "REPORTFORMULA"
                            sReportFormula = Split(bCommand(i), "=")(1).Trim

                        Case "SORTFIELD"
                            ' Braces are removed here, so "{-Artikel.Nummer}" is stored as
                            ' "-Artikel.Nummer" and later split at the dot.
                            sSortField = Split(bCommand(i), "=")(1).Trim.Replace("{", "").Replace("}", "")


                            '=============Unterberichte =========================='


                        Case "SUBREPALLSELECTIONFORMULA"
                            ' Applied to every subreport before the per-name formulas, so a named
                            ' formula below overrides it for its own subreport.
                            subRepAllSelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        ' Names and formulas come in eleven numbered pairs. A formula only takes
                        ' effect on a subreport whose name equals the matching SUBREPnNAME value.
                        Case "SUBREP1NAME"
                            subRep1Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP1SELECTIONFORMULA"
                            subRep1SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP2NAME"
                            subRep2Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP2SELECTIONFORMULA"
                            subRep2SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP3NAME"
                            subRep3Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP3SELECTIONFORMULA"
                            subRep3SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP4NAME"
                            subRep4Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP4SELECTIONFORMULA"
                            subRep4SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP5NAME"
                            subRep5Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP5SELECTIONFORMULA"
                            subRep5SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP6NAME"
                            subRep6Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP6SELECTIONFORMULA"
                            subRep6SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP7NAME"
                            subRep7Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP7SELECTIONFORMULA"
                            subRep7SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP8NAME"
                            subRep8Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP8SELECTIONFORMULA"
                            subRep8SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP9NAME"
                            subRep9Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP9SELECTIONFORMULA"
                            subRep9SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP10NAME"
                            subRep10Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP10SELECTIONFORMULA"
                            subRep10SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")

                        Case "SUBREP11NAME"
                            subRep11Name = Split(bCommand(i), "=")(1).Trim

                        Case "SUBREP11SELECTIONFORMULA"
                            subRep11SelectionFormula = Split(bCommand(i), "=")(1).Trim.Replace("~", "=")
                    End Select

                Next i
            End If

        Catch ex As Exception
            ' Only the values parsed so far are logged, because the exception stopped the loop
            ' part-way.
            WriteErrLog(ex, "CR_Drucken", "" & _
                        "(Parameter)" & vbNewLine &
                        "sRPTDatei: " & sRPTDatei & vbNewLine &
                        "sSelectionFormula: " & sSelectionFormula)

        End Try

        Dim PDFTempDatei As String = ""

        Try

            ' gLocalUserPath is a shared global, so this assignment also changes the path for
            ' every other user of altatecClass.
            gLocalUserPath = Path.Combine(FileIO.SpecialDirectories.MyDocuments, "altatec")
            If DirExists(gLocalUserPath, False) = False Then Directory.CreateDirectory(gLocalUserPath)
            ' The trailing backslash is needed because the temp file names below are built by
            ' plain concatenation.
            If Right(gLocalUserPath, 1) <> "\" Then gLocalUserPath &= "\"

            ' Checked a second time after the create attempt; if the folder still does not exist,
            ' the path is written to the console.
            If DirExists(gLocalUserPath, False) = False Then
                altatecWriteLine("altatecClass.gLocalUserPath = '" & gLocalUserPath & "'", "Gelb", 2000, True, "0", "", "", "CR_Drucken", False, True, False, "", "", 0L)
            End If

            If gAnpassungsnummer = "RALVALOR" Then  '20180213
                ' The RALVALOR variant gets a file name made from Now without spaces, dots and
                ' colons, so the name follows the current culture format. All other cases reuse
                ' the single TEMP.PDF.
                PDFTempDatei = gLocalUserPath & Now.ToString().Replace(" ", "").Replace(".", "").Replace(":", "") & "TEMP.PDF"

            Else
                ' Every non-RALVALOR run reuses the same TEMP.PDF, so each export overwrites the
                ' previous one.
                PDFTempDatei = gLocalUserPath & "TEMP.PDF"

            End If

        Catch ex As Exception
            WriteErrLog(ex, "CR_Drucken", "" &
                        "(altatecClass.gLocalUserPath)" & vbNewLine &
                        "Pfad: '" & gLocalUserPath & "'" & vbNewLine &
                        "sRPTDatei: " & sRPTDatei & vbNewLine &
                        "sSelectionFormula: " & sSelectionFormula)

        End Try

        ' Decides whether a preview is shown as an exported PDF. The first four branches each
        ' force False. Only when iExport is non-zero, VORSCHAU and PRINTBUTTON are both set and
        ' KEINVORSCHAUINPDF is not set does the setting cr_vorschau_in_pdf_jn decide.
        Dim bEnablePrintVorschauFenster As Boolean

        If iExport = 0 Then
            bEnablePrintVorschauFenster = False

        ElseIf bVORSCHAU = False Then
            bEnablePrintVorschauFenster = False

        ElseIf bPrintButton = False Then
            bEnablePrintVorschauFenster = False

        ElseIf bCRVorschauInPDF = True Then
            bEnablePrintVorschauFenster = False

        Else
            bEnablePrintVorschauFenster = getSVariable("cr_vorschau_in_pdf_jn",
                                    "Wenn 'Ja' wird die Druckvorschau immer als PDF-Dokument angezeigt.", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

        End If

        ' When the .rpt file is missing, nothing is loaded and the Else branch disposes the empty
        ' document and returns Nothing.
        If FileExists(sRPTDatei) = True Then

            Dim sZeileNummer As String = ""

            Try
                ' sZeileNummer records the last step reached, so the error log at the end of this
                ' Try shows where loading failed.
                sZeileNummer = "4000"
                report.Load(sRPTDatei)

                sZeileNummer = "4010"
                report.SummaryInfo.ReportTitle = "Mandant: " & (getREG("FirmaFB1", "") & " " & getREG("FirmaFB2", "")).Trim & " / Anwender: " & getREG("USERNAME_momentan", "")

                sZeileNummer = "4020"
                report.SummaryInfo.ReportAuthor = getREG("USERNAME_momentan", "")

                '--- Selection Formulas ------------------------------------
                sZeileNummer = "4030"
                ' An empty selection keeps the record selection formula stored in the .rpt file.
                If sSelectionFormula.Trim <> "" Then
                    report.RecordSelectionFormula = sSelectionFormula
                End If

                '--- Sort Field ------------------------------------
                sZeileNummer = "4040"
                ' The slot counter restarts at 0 for each report, so the first entry replaces sort
                ' slot 0, the second slot 1, and so on.
                If sSortField.Trim <> "" Then
                    mSortIndex = 0
                    If sSortField.Contains("|") = True Then
                        Dim delim As Char = CChar("|")
                        sSortFields = sSortField.Split(delim)
                        For z As Integer = 0 To sSortFields.Count - 1
                            ' "-Artikel.Nummer" splits into "-Artikel" and "Nummer". An entry
                            ' without a dot throws on index 1; the exception is caught at the end
                            ' of this Try, which also skips the report formulas and paper settings
                            ' that follow.
                            sSortFieldParts = sSortFields(z).Split(New Char() {"."c})

                            SetSortFieldContents(report, sSortFieldParts(0), sSortFieldParts(1))

                        Next z '20131024

                    Else

                        sSortFieldParts = sSortField.Split(New Char() {"."c})

                        SetSortFieldContents(report, sSortFieldParts(0), sSortFieldParts(1))

                    End If

                End If

                '--- ReportFormula   und Parameter-Formulas ------------------------------------
                sZeileNummer = "4050"
                If sReportFormula.Trim <> "" Then

                    If sReportFormula.Contains("|") = True Then

                        Dim delim As Char = CChar("|")

                        sReportFormulas = sReportFormula.Split(delim)

                        For z As Integer = 0 To sReportFormulas.Count - 1

                            ' Empty entries are skipped, so a trailing "|" as in "F1~'A'|" applies
                            ' only F1.
                            If sReportFormulas(z).Trim <> "" Then

                                ' Only the first two parts are used. "Titel~'Rechnung'" sets
                                ' formula Titel to 'Rechnung', and a "^" in the contents becomes
                                ' "=" inside SetReportFormulaContents. An entry without "~" throws
                                ' on index 1.
                                sReportFormulaParts = sReportFormulas(z).Split(New Char() {"~"c})
                                SetReportFormulaContents(report, sReportFormulaParts(0), sReportFormulaParts(1))

                            End If


                        Next z


                    Else
                        ' The single-entry path has no empty check, so a value without "~" throws
                        ' here and skips the paper settings.
                        sReportFormulaParts = sReportFormula.Split(New Char() {"~"c})
                        SetReportFormulaContents(report, sReportFormulaParts(0), sReportFormulaParts(1))

                    End If

                End If

                sZeileNummer = "4060"
                ' Orientation comes from the Druckerzuordnung table for this computer and report
                ' name, not from the command strings.
                bQuerformat = getQuerformatJN(sRPTDatei)

                sZeileNummer = "4070"
                ' With OHNEDB set, paper size and orientation are left as stored in the .rpt file.
                If bOhneDB = False Then

                    If bPaperA4 Then
                        report.PrintOptions.PaperSize = CrystalDecisions.Shared.PaperSize.PaperA4

                    End If

                    If bQuerformat Then
                        report.PrintOptions.PaperOrientation = PaperOrientation.Landscape

                    Else
                        report.PrintOptions.PaperOrientation = PaperOrientation.Portrait

                    End If
                End If


            Catch ex As Exception
                WriteErrLog(ex, "CR_Drucken", "" & _
                            "(Load(sRPTDatei))" & vbNewLine &
                            "sRPTDatei: " & sRPTDatei & vbNewLine &
                            "sZeile: " & sZeileNummer & vbNewLine &
                            "sRPTDatei: " & sRPTDatei & vbNewLine &
                            "sSelectionFormula: " & sSelectionFormula)

            End Try

            ' Runs outside the load Try, so it also runs when loading failed. All four margins are
            ' set through ApplyPageMargins, because assigning the fields of the copy alone does
            ' not change the report.
            If bCR_Raender_0 = True Then '20200116
                Dim pageMars As PageMargins
                pageMars = report.PrintOptions.PageMargins
                pageMars.bottomMargin = 0
                pageMars.leftMargin = 0
                pageMars.rightMargin = 0
                pageMars.topMargin = 0
                report.PrintOptions.ApplyPageMargins(pageMars)

            End If

            ' NoPrinter is only touched when no preview was requested; for previews the value
            ' stored in the report is kept.
            If bVORSCHAU = False Then
                If getSVariable("cr_drucken_printoptions_noprinter_jn",
                                    "Wenn 'Ja' wird beim Drucken die Option 'PrintOptions.NoPrinter = True' gesetzt.", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = True Then

                    report.PrintOptions.NoPrinter = True

                Else
                    report.PrintOptions.NoPrinter = False

                End If

            End If

            '---------------------------------------------------------'20150129
            'logon information
            ' Optionale ODBC-Verbindung für den Druck eines Reports über WAV
            Try
                ' Each table of the main report and of every subreport gets the same ODBC server
                ' string, database, user and password taken from the shared DB_ settings.
                If bOhneDB = False Then

                    Dim ConnectionInfo As New CrystalDecisions.Shared.ConnectionInfo

                    Dim mTables As CrystalDecisions.CrystalReports.Engine.Tables = Nothing
                    Dim mTable As CrystalDecisions.CrystalReports.Engine.Table = Nothing
                    Dim ReportLogon As CrystalDecisions.Shared.TableLogOnInfo

                    ' The ODBC driver prefix and DB_ConnString together form the ServerName handed
                    ' to the report tables.
                    ConnectionInfo.ServerName = "DRIVER={MySql ODBC 5.1 Driver};" & DB_ConnString
                    ConnectionInfo.DatabaseName = DB_Datenbank
                    ConnectionInfo.UserID = DB_User
                    ConnectionInfo.Password = DB_PWD


                    mTables = report.Database.Tables
                    For Each mTable In mTables
                        ReportLogon = mTable.LogOnInfo
                        ReportLogon.ConnectionInfo.ServerName = ConnectionInfo.ServerName
                        ReportLogon.ConnectionInfo.DatabaseName = ConnectionInfo.DatabaseName
                        ReportLogon.ConnectionInfo.UserID = ConnectionInfo.UserID
                        ReportLogon.ConnectionInfo.Password = ConnectionInfo.Password
                        mTable.ApplyLogOnInfo(ReportLogon)
                    Next mTable


                    ' Subreports carry their own table collections, so they need the logon applied
                    ' separately.
                    For i = 0 To report.Subreports.Count - 1

                        mTables = report.Subreports(i).Database.Tables

                        For Each mTable In mTables
                            ReportLogon = mTable.LogOnInfo
                            ReportLogon.ConnectionInfo.ServerName = ConnectionInfo.ServerName
                            ReportLogon.ConnectionInfo.DatabaseName = ConnectionInfo.DatabaseName
                            ReportLogon.ConnectionInfo.UserID = ConnectionInfo.UserID
                            ReportLogon.ConnectionInfo.Password = ConnectionInfo.Password
                            mTable.ApplyLogOnInfo(ReportLogon)
                        Next mTable


                    Next i

                    mTables.Dispose()
                    If mTable IsNot Nothing Then mTable.Dispose()

                End If


            Catch ex As Exception
                WriteErrLog(ex, "CR_Drucken", "" & _
                            "(LogOnInfo)" & vbNewLine &
                            "sRPTDatei: " & sRPTDatei & vbNewLine &
                            "sSelectionFormula: " & sSelectionFormula)

            End Try


            ' Optionale Subreport-Verbindung für den Druck eines Reports über WAV
            Try
                ' Subreport formulas are only set when a database is used; with OHNEDB the
                ' subreports keep their stored selections.
                If bOhneDB = False Then
                    For i = 0 To report.Subreports.Count - 1

                        ' The shared formula is set first and the named formulas below then
                        ' replace it. With SUBREPALLSELECTIONFORMULA A and SUBREP2NAME=Pos with
                        ' SUBREP2SELECTIONFORMULA B, subreport Pos gets B and all others get A.
                        If subRepAllSelectionFormula.Trim <> "" Then
                            report.Subreports(i).RecordSelectionFormula = subRepAllSelectionFormula
                        End If

                        ' Names are compared in lower case. An empty SUBREPnNAME only matches a
                        ' subreport whose name is empty, and if two numbers name the same
                        ' subreport, the higher number is applied last and wins.
                        If report.Subreports(i).Name.ToLower = subRep1Name.ToLower Then

                            report.Subreports(i).RecordSelectionFormula = subRep1SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep2Name.ToLower Then

                            report.Subreports(i).RecordSelectionFormula = subRep2SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep3Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep3SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep4Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep4SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep5Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep5SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep6Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep6SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep7Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep7SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep8Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep8SelectionFormula

                        End If

                        If report.Subreports(i).Name.ToLower = subRep9Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep9SelectionFormula

                        End If


                        If report.Subreports(i).Name.ToLower = subRep10Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep10SelectionFormula

                        End If


                        If report.Subreports(i).Name.ToLower = subRep11Name.ToLower Then
                            report.Subreports(i).RecordSelectionFormula = subRep11SelectionFormula

                        End If


                        ' Errors while setting a subreport title are ignored so that the loop goes
                        ' on to the next subreport.
                        Try
                            report.Subreports(i).SummaryInfo.ReportTitle = "Mandant: " & (getREG("FirmaFB1", "") & " " & getREG("FirmaFB2", "")).Trim & " / Anwender: " & getREG("USERNAME_momentan", "")

                        Catch ex As Exception
                        End Try
                    Next i

                End If

            Catch ex As Exception
                WriteErrLog(ex, "CR_Drucken", "" & _
                            "(Subreports)" & vbNewLine &
                            "sRPTDatei: " & sRPTDatei & vbNewLine &
                            "sSelectionFormula: " & sSelectionFormula)
            End Try

            ' Export in PDF-Datei, bei Druck über WAV (kein Vorschaufenster)
            '-------------------------------------------------------------'20150129

            If bVORSCHAU = False AndAlso sPDFDatei <> "" Then

                ' Export to a file only happens without a preview and when a PDF key was given.
                ' bDirectPDF decides whether the export goes to a temporary file that is converted
                ' afterwards.
                Dim bDirectPDF As Boolean '20151216

                Try

                    sZeileNummer = "3000"

                    Dim sTEMPPDF As String = "" '20151222
                    Dim bTEMPPDF As Boolean = False '20151222


                    ' bTEMPPDF is only set when ZUGFERD is on, the order number passes
                    ' IsAuftrag_RE_GS_SR_JN, the setting equals the fixed text and both runtime
                    ' DLLs are in gLocalEXEPfad. The two viewer config files are copied from
                    ' gWAVPfad when they are not already present.
                    If bZUGFeRD Then
                        sZeileNummer = "3010"

                        If IsAuftrag_RE_GS_SR_JN(sAUFTRAGSNUMMER) Then
                            sZeileNummer = "3020"

                            If getSVariable("utf48_zeichen_ersetzen",
                                   "Wenn Ja wird eine andere Methode benutzt um Umlaute und Sonderzeichen in altatec zu behandeln (48)!", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "*(uUi2§aX1" Then


                                sZeileNummer = "3030"
                                If FileExists(gLocalEXEPfad & "IKVM.Runtime.dll") Then


                                    sZeileNummer = "3040"
                                    If FileExists(gLocalEXEPfad & "JVM.DLL") Then

                                        sZeileNummer = "3050"
                                        If FileExists(gLocalEXEPfad & "CRViewer.NET.exe.config") = False Then
                                            sZeileNummer = "3060"
                                            FileCopy(gWAVPfad & "CRViewer.NET.exe.config",
                                                            gLocalEXEPfad & "CRViewer.NET.exe.config")
                                        End If

                                        If FileExists(gLocalEXEPfad & "CRViewer.NET.Form.exe.config") = False Then
                                            sZeileNummer = "3070"

                                            FileCopy(gWAVPfad & "CRViewer.NET.Form.exe.config",
                                                            gLocalEXEPfad & "CRViewer.NET.Form.exe.config")
                                        End If

                                        bTEMPPDF = True
                                    End If
                                End If
                            End If
                        End If
                    End If


                    sZeileNummer = "3080"

                    ' The ZUGFeRD route always needs the temporary file. Otherwise a temporary
                    ' file is only used when the PDF/A setting is on and both Ghostscript files
                    ' exist in gWAVPfad.
                    If bTEMPPDF Then
                        bDirectPDF = True

                    Else
                        bDirectPDF = getSVariable("cr_drucken_in_pdfa_format_jn",
                                    "Wenn 'Ja' werden die PDF-Datei im PDF/A-1 format erstellt.", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)


                        If bDirectPDF Then
                            bDirectPDF = False

                            If FileExists(gWAVPfad & "gswin32c.exe") = True AndAlso FileExists(gWAVPfad & "gsdll32.dll") = True Then
                                bDirectPDF = True

                            End If
                        End If
                    End If


                    sZeileNummer = "3090"

                    Dim ZielOptionen As New CrystalDecisions.Shared.DiskFileDestinationOptions
                    Dim FormatOptionen As New CrystalDecisions.Shared.PdfRtfWordFormatOptions

                    If bDirectPDF = True Then
                        ' The temp name uses a counter taken from getZählerID, so concurrent
                        ' exports get separate files under gWAVPfad\Kopien.
                        sTEMPPDF = gWAVPfad & "Kopien\TEMP" & getZählerID("dateianhang", "") & ".PDF"
                        ZielOptionen.DiskFileName = sTEMPPDF


                    Else
                        ZielOptionen.DiskFileName = sPDFDatei  ' Exportdatei bekannt geben

                    End If

                    sZeileNummer = "3100"

                    With report.ExportOptions
                        .ExportDestinationType = ExportDestinationType.DiskFile
                        .ExportFormatType = ExportFormatType.PortableDocFormat
                        .DestinationOptions = ZielOptionen
                        .FormatOptions = FormatOptionen
                        ' The report is exported as PDF to whichever file ZielOptionen now names:
                        ' the temp file or the final target.
                        report.Export()

                    End With

                    sZeileNummer = "3110"

                    ' On the ZUGFeRD route the target is deleted first and StartZugFeRD writes it
                    ' from the temp file. When that returns True, the temp file is removed and
                    ' bDirectPDF is cleared, so the Ghostscript step is skipped. On False or an
                    ' exception bDirectPDF stays True and the temp file is converted below
                    ' instead.
                    If bTEMPPDF = True Then
                        Try

                            sZeileNummer = "3120"
                            If FileExists(sPDFDatei) Then
                                Kill(sPDFDatei)

                            End If
                        Catch ex As Exception

                        End Try

                        Try

                            sZeileNummer = "3130"

                            If ZugFeRD.StartZugFeRD(sAUFTRAGSNUMMER, "AUFTRAG", sTEMPPDF, sPDFDatei) Then

                                Try

                                    sZeileNummer = "3140"
                                    If FileExists(sTEMPPDF) Then
                                        Kill(sTEMPPDF)

                                    End If
                                Catch ex As Exception
                                    WriteErrLog(ex, "CR_Drucken", "" & _
                                            "(altatecClass.FileExists(PDF_TEMP) Then Call Kill(PDF_TEMP))" & vbNewLine &
                                            "sRPTDatei: " & sRPTDatei & vbNewLine &
                                            "sSelectionFormula: " & sSelectionFormula)

                                End Try


                                bDirectPDF = False

                            End If

                        Catch ex As Exception
                            WriteErrLog(ex, "CR_Drucken", "" & _
                                        "(ZugFeRD.StartZugFeRD)" & vbNewLine &
                                        "sRPTDatei: " & sRPTDatei & vbNewLine &
                                        "sSelectionFormula: " & sSelectionFormula)

                        End Try
                    End If


                    If bDirectPDF = True Then
                        Try
                            sZeileNummer = "3150"
                            ' The old target is removed first, because the wait loop below treats
                            ' any existing target file as a finished conversion.
                            If FileExists(sPDFDatei) Then
                                Kill(sPDFDatei)
                            End If
                        Catch ex As Exception
                        End Try


                        Dim sPara As String

                        sZeileNummer = "3160"

                        sPara = ""
                        ' Ghostscript arguments: PDF/A output through the pdfwrite device in RGB,
                        ' batch mode with no pauses, output to the quoted target path and the
                        ' quoted temp PDF as input.
                        sPara &= "-dPDFA=3 "
                        sPara &= "-dBATCH "
                        sPara &= "-dNOPAUSE "
                        sPara &= "-dUseCIEColor "
                        sPara &= "-sProcessColorModel=DeviceRGB "
                        sPara &= "-sDEVICE=pdfwrite "
                        sPara &= "-sPDFACompatibilityPolicy=1 "

                        sPara &= "-sOutputFile=""" & sPDFDatei & """ "  '20151211
                        sPara &= """" & sTEMPPDF & """"

                        ' Runs the converter with a hidden window; the wait below only looks at
                        ' the output file, not at the process.
                        Shell3("gswin32c.exe", sPara, "", "ThunderRT6FormDC", True, ProcessWindowStyle.Hidden, True) '20151211

                        Dim iCount As Integer

                        ' Polls every 500 ms. If the file never appears, iCount reaches 21 after
                        ' 21 checks, about 10.5 seconds, and the loop ends. It then waits another
                        ' second and shows the message. A file that appears jumps straight to
                        ' GS_OK.
                        iCount = 0
                        Do
                            If FileExists(sPDFDatei) = True Then
                                GoTo GS_OK
                            End If
                            Sleep(500) '20170516
                            iCount = iCount + 1

                        Loop While iCount <= 20 OrElse FileExists(sPDFDatei) = True

                        Sleep(1000)
                        ' After the message, execution falls through to GS_OK, so the temp file is
                        ' deleted even though the conversion failed.
                        MsgBox2("Konnte Datei '" & sPDFDatei & "' nicht erstellen!", System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)

GS_OK:

                        Sleep(100) '20161102 Warte einen Moment um sicherzustellen das die PDF-Datei erstellt worden ist! '20170516

                        sZeileNummer = "3200"


                        Try
                            ' The temp file is removed on both outcomes; deletion errors are
                            ' ignored.
                            If FileExists(sTEMPPDF) Then
                                Kill(sTEMPPDF)

                            End If
                        Catch ex As Exception
                        End Try

                    End If

                Catch ex As Exception
                    WriteErrLog(ex, "CR_Drucken", "" & _
                                "(report.Export())" & vbNewLine &
                                "sZeile: " & sZeileNummer & vbNewLine &
                                "sRPTDatei: " & sRPTDatei & vbNewLine &
                                "sSelectionFormula: " & sSelectionFormula)

                End Try

            End If

            '---------------------------------------------------------'20150129

            If sDruckername <> "" Then

                Try
                    ' A failure to set the printer is logged, but printing below is still
                    ' attempted.
                    report.PrintOptions.PrinterName = sDruckername

                Catch ex As Exception
                    WriteErrLog(ex, "CR_Drucken", "" & _
                                "(report.PrintOptions.PrinterName)" & vbNewLine &
                                "sRPTDatei: " & sRPTDatei & vbNewLine &
                                "sSelectionFormula: " & sSelectionFormula)

                End Try

                Dim bCR_Drucken_Kopien_Copies_JN As Boolean '20200119

                ' True prints in a loop of single copies; False sends one job with the Copies
                ' property set to the count.
                bCR_Drucken_Kopien_Copies_JN = getSVariable("cr_drucken_kopien_copies_jn",
                                    "Wenn 'Ja' wird in der Schleife X mal gedruckt, wenn Nein wird die 'Copies'-Eigenschaft verwendet", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

                If bVORSCHAU = False Then

                    ' This route exports to the local temp PDF and prints it through PDFDrucken;
                    ' the copy count is not passed on this route.
                    If getSVariable("cr_drucken_ueber_foxitreader_jn",
                                    "Wenn 'Ja' beim Drucken eine TempPDF-Datei erstellt und diese dann über den Foyit-Reader ausgedruckt.", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = True Then

                        Try

                            Dim destOption As DiskFileDestinationOptions = New DiskFileDestinationOptions
                            Dim formatOption As PdfRtfWordFormatOptions = New PdfRtfWordFormatOptions

                            destOption.DiskFileName = PDFTempDatei
                            With report.ExportOptions
                                .ExportDestinationType = ExportDestinationType.DiskFile
                                .ExportFormatType = ExportFormatType.PortableDocFormat
                                .DestinationOptions = destOption
                                .FormatOptions = formatOption
                                report.Export()

                            End With
                            bVORSCHAU = False
                            altatecClass.PDFDrucken(PDFTempDatei, sDruckername, False)

                        Catch ex As Exception
                            WriteErrLog(ex, "CR_Drucken", "" & _
                                        "(Ausdrucken 4)" & vbNewLine &
                                        "sRPTDatei: " & sRPTDatei & vbNewLine &
                                        "sSelectionFormula: " & sSelectionFormula)

                        End Try

                    Else

                        Try
                            ' Printing only happens here when a DRUCKER key was given and no
                            ' preview was requested; otherwise nothing is sent to a printer.
                            Dim pSettings As PrinterSettings = New PrinterSettings

                            pSettings.PrinterName = sDruckername

                            ' With ANZAHLKOPIEREN=3 and the loop setting on, Copies is 1 and
                            ' PrintToPrinter runs three times; with the setting off, one call is
                            ' made with Copies 3.
                            If bCR_Drucken_Kopien_Copies_JN = True Then '20200119
                                pSettings.Copies = 1s

                            Else
                                pSettings.Copies = iAnzahlKopien

                            End If

                            Dim pgSettings As PageSettings = New PageSettings

                            ' Zero margins are applied to the page settings as well, since
                            ' PrintToPrinter takes its layout from pgSettings.
                            If bCR_Raender_0 = True Then
                                pgSettings.Margins.Bottom = 0
                                pgSettings.Margins.Top = 0
                                pgSettings.Margins.Left = 0
                                pgSettings.Margins.Right = 0

                            End If

                            ' Orientation follows getQuerformatJN even when OHNEDB skipped the
                            ' report's own orientation setting.
                            pgSettings.Landscape = bQuerformat

                            If bCR_Drucken_Kopien_Copies_JN = True Then '20200119
                                ' A copy count of 0 or less makes this loop run zero times, so
                                ' nothing is printed.
                                For iLoop As Integer = 1 To iAnzahlKopien
                                    report.PrintToPrinter(pSettings, pgSettings, False)  ' Einmal für Original

                                Next

                            Else
                                report.PrintToPrinter(pSettings, pgSettings, False)  ' Einmal für Original

                            End If

                        Catch ex As Exception
                            WriteErrLog(ex, "CR_Drucken", "" & _
                                        "(Ausdrucken 1)" & vbNewLine &
                                        "Drucker: '" & sDruckername & "'" & vbNewLine &
                                        "Anzahl Kopien: '" & iAnzahlKopien & "'" & vbNewLine &
                                        "Windows-Username: '" & Environment.UserName & "'" & vbNewLine &
                                        "sRPTDatei: " & sRPTDatei & vbNewLine &
                                        "sSelectionFormula: " & sSelectionFormula)

                        End Try

                    End If

                End If

            End If

            ' A preview is only produced here as an exported PDF opened through PDFAnzeigen.
            ' Without bEnablePrintVorschauFenster nothing is shown here, and the report is
            ' returned to the caller when bDisposeJN is False.
            If bVORSCHAU = True Then

                If bEnablePrintVorschauFenster = True Then '20191103 '20200113

                    Try

                        Dim destOption As DiskFileDestinationOptions = New DiskFileDestinationOptions
                        Dim formatOption As PdfRtfWordFormatOptions = New PdfRtfWordFormatOptions

                        destOption.DiskFileName = PDFTempDatei
                        With report.ExportOptions
                            .ExportDestinationType = ExportDestinationType.DiskFile
                            .ExportFormatType = ExportFormatType.PortableDocFormat
                            .DestinationOptions = destOption
                            .FormatOptions = formatOption
                            report.Export()

                        End With
                        ' bVORSCHAU is ByRef, so the caller sees False once the preview has been
                        ' handled here as a PDF.
                        bVORSCHAU = False
                        altatecClass.PDFAnzeigen(PDFTempDatei)

                    Catch ex As Exception
                        WriteErrLog(ex, "CR_Drucken", "" & _
                                    "(report.Export())" & vbNewLine &
                                    "sRPTDatei: " & sRPTDatei & vbNewLine &
                                    "sSelectionFormula: " & sSelectionFormula)

                    End Try
                End If
            End If

            ' With bDisposeJN True the report is closed and released here and Nothing is returned.
            ' Close and Dispose errors are ignored separately, so a failing Close still lets
            ' Dispose run.
            If bDisposeJN = True Then

                Try
                    report.Close()
                Catch exClose As Exception
                End Try

                Try
                    report.Dispose()

                Catch exClose As Exception
                End Try

                CR_Drucken = Nothing
            Else
                ' The caller receives the live report and is then responsible for closing and
                ' disposing it.
                CR_Drucken = report
            End If

        Else

            ' Missing .rpt file: the unloaded document is released and the function returns
            ' Nothing without logging.
            Try
                report.Dispose()

            Catch ex As Exception

            End Try

            CR_Drucken = Nothing
        End If

    End Function

    ''' <summary>
    ''' Finds the formula field by comparing lower-case names, then sets its text and checks the
    ''' syntax. Only the first matching field is changed. A missing field or a failed syntax check
    ''' is written to the log and not raised, so CR_Drucken goes on with the next formula.
    ''' </summary>
    Public Shared Sub SetReportFormulaContents(ByRef Report As ReportDocument, ByVal FormulaName As String, ByVal FormulaContents As String)

        Try
            Dim sErrorText As String = ""
            Dim i As Integer = 0
            Dim bOK As Boolean = False
            For i = 0 To Report.DataDefinition.FormulaFields.Count - 1
                If Report.DataDefinition.FormulaFields(i).Name.ToLower = FormulaName.ToLower Then
                    bOK = True

                    If TypeOf Report.DataDefinition.FormulaFields( _
                        FormulaName) Is FormulaFieldDefinition Then
                        Dim aFF As FormulaFieldDefinition
                        aFF = Report.DataDefinition.FormulaFields(FormulaName)
                        ' "^" encodes "=" because "=" and "~" already delimit the command string.
                        ' "x ^ 1" becomes "x = 1".
                        aFF.Text = FormulaContents.Replace("^", "=")

                        ' A failed check only logs sErrorText; the new text stays assigned to the
                        ' field.
                        If aFF.Check(sErrorText) = True Then


                        Else

                            WriteLog("Fehler",
                            sErrorText & " / " &
                            "CR_Drucken (SetReportFormulaContents) " &
                            "ReportFormula: (" & FormulaName & "), " &
                            "Wert: (" & FormulaContents & ")", "SetReportFormulaContents", True)

                        End If

                    End If

                    Exit For

                End If

            Next i

            ' bOK stays False when no field name matched, for example because of a typing error in
            ' the formula name.
            If bOK = False Then
                WriteLog("Fehler", "3, Formular: '" & FormulaName & "' nicht gefunden! " & " / " &
                                                "CR_Drucken (SetReportFormulaContents) " &
                                                "ReportFormula: (" & FormulaName & "), " &
                                                "Wert: (" & FormulaContents & ")", "SetReportFormulaContents", True
                                                )

            End If

        Catch ex As Exception
            WriteErrLog(ex, "SetReportFormulaContents", "CR_Drucken (SetReportFormulaContents) " &
                                "ReportFormula: (" & FormulaName & "), " &
                                "Wert: (" & FormulaContents & ")")

        End Try

    End Sub

    ''' <summary>
    ''' A leading "+" or "-" on TableName selects the direction and is then removed; TableName then
    ''' names the table the field is taken from. Only sort fields already defined in the report are
    ''' changed. When the report has no slot at mSortIndex, nothing changes, but the index still
    ''' advances.
    ''' </summary>
    Public Shared Sub SetSortFieldContents(ByRef Report As ReportDocument, ByVal TableName As String,
                                           ByVal FieldName As String)
        Try

            ' True here means descending: a "-" anywhere in TableName, such as "-Artikel", yields
            ' DescendingOrder.
            Dim bSortDirection As Boolean = True
            Dim aFD As DatabaseFieldDefinition = Nothing

            If TableName.Contains("-") = True Then
                bSortDirection = True

            Else
                bSortDirection = False

            End If

            ' A "+" and no sign at all both sort ascending, because only "-" is tested above.
            TableName = TableName.Replace("+", "").Replace("-", "")

            ' Only slots that already exist are replaced; this method never adds a sort field.
            ' With two sort fields in the report, a third entry leaves the report unchanged.
            If Report.DataDefinition.SortFields.Count > mSortIndex Then
                Dim oSortField As FieldDefinition = Report.DataDefinition.SortFields(mSortIndex).Field
                ' The table is looked up by the name with its sign removed; an unknown table or
                ' field throws and is logged by the Catch below.
                aFD = Report.Database.Tables(TableName).Fields(FieldName)
                Report.DataDefinition.SortFields(mSortIndex).Field = aFD

                If bSortDirection = True Then
                    Report.DataDefinition.SortFields(mSortIndex).SortDirection = CrystalDecisions.Shared.SortDirection.DescendingOrder

                Else
                    Report.DataDefinition.SortFields(mSortIndex).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder

                End If

            End If

            mSortIndex = mSortIndex + 1

        Catch ex As Exception
            WriteErrLog(ex, "SetSortFieldContents", "CR_Drucken TableName: (" & TableName & "), " &
                        "FieldName: (" & FieldName & ")")

        End Try

    End Sub

    ''' <summary>
    ''' Stores one print job as a row in s_druckspooler for DruckSpooler to run later. Only five
    ''' subreport pairs are stored. When AufDublikatePruefen is True and a row with the same
    ''' PDFDatei already exists, no row is added and only a console message is written.
    ''' </summary>
    Public Shared Sub AddToDruckspooler(ByVal RPTDatei As String, ByVal PDFDatei As String,
                                        ByVal SelectionFormula As String,
                                        Optional ByVal ReportFormula As String = "",
                                        Optional ByVal SortField As String = "",
                                        Optional ByVal SubRepAllSelectionFormula As String = "",
                                        Optional ByVal SubRep1Name As String = "",
                                        Optional ByVal SubRep2Name As String = "",
                                        Optional ByVal SubRep3Name As String = "",
                                        Optional ByVal SubRep4Name As String = "",
                                        Optional ByVal SubRep5Name As String = "",
                                        Optional ByVal SubRep1SelectionFormula As String = "",
                                        Optional ByVal SubRep2SelectionFormula As String = "",
                                        Optional ByVal SubRep3SelectionFormula As String = "",
                                        Optional ByVal SubRep4SelectionFormula As String = "",
                                        Optional ByVal SubRep5SelectionFormula As String = "",
                                        Optional ByVal OhneDB As Boolean = False,
                                        Optional ByVal QuerFormat As Boolean = False,
                                        Optional ByVal Direktdrucken As Boolean = False, Optional ByVal AufDublikatePruefen As Boolean = False)


        Dim rsDruckspooler As New ADODB.Recordset
        Dim cnDruckspooler As New ADODB.Connection

        Try
            ' Only the selection formula has its "=" turned into "~" for storage; CR_Drucken turns
            ' "~" back into "=". ReportFormula and the subreport formulas are stored exactly as
            ' passed.
            SelectionFormula = Replace(SelectionFormula, "=", "~")

            Dim _SQL As String = ""

            cnDruckspooler.Open(mySQL_ConnString)

            If AufDublikatePruefen = False Then
                ' Asks for Nummer -1 to get a recordset with the table's columns for AddNew,
                ' without loading existing rows.
                _SQL = "SELECT * FROM s_druckspooler WHERE Nummer=-1;"

            Else
                ' Backslashes are doubled and single quotes doubled so the path fits into a quoted
                ' SQL literal.
                _SQL = "SELECT * FROM s_druckspooler WHERE PDFDatei='" & PDFDatei.Replace("\", "\\").Replace("'", "''") & "';"

            End If

            ' A client-side cursor is used so that RecordCount returns a real row count for the
            ' duplicate test.
            rsDruckspooler.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsDruckspooler.Open(_SQL, cnDruckspooler, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)

            ' Any row in the recordset counts as an existing job; with the Nummer -1 query this is
            ' only the case if such a row exists.
            If rsDruckspooler.RecordCount <> 0 Then
                altatecWriteLine("   Druckauftrag schon vorhanden!", "cyan", 0, False, "0", "", "", "FENVAVEL_KundenInfoblatt", False, True, False, "", "", 0L)

            Else
                rsDruckspooler.AddNew()
                rsDruckspooler.Fields("RPTDatei").Value = RPTDatei
                rsDruckspooler.Fields("PDFDatei").Value = PDFDatei
                rsDruckspooler.Fields("SelectionFormula").Value = SelectionFormula
                rsDruckspooler.Fields("ReportFormula").Value = ReportFormula
                rsDruckspooler.Fields("SortField").Value = SortField
                rsDruckspooler.Fields("SubRepAllSelectionFormula").Value = SubRepAllSelectionFormula
                rsDruckspooler.Fields("SubRep1Name").Value = SubRep1Name
                rsDruckspooler.Fields("SubRep2Name").Value = SubRep2Name
                rsDruckspooler.Fields("SubRep3Name").Value = SubRep3Name
                rsDruckspooler.Fields("SubRep4Name").Value = SubRep4Name
                rsDruckspooler.Fields("SubRep5Name").Value = SubRep5Name
                rsDruckspooler.Fields("SubRep1SelectionFormula").Value = SubRep1SelectionFormula
                rsDruckspooler.Fields("SubRep2SelectionFormula").Value = SubRep2SelectionFormula
                rsDruckspooler.Fields("SubRep3SelectionFormula").Value = SubRep3SelectionFormula
                rsDruckspooler.Fields("SubRep4SelectionFormula").Value = SubRep4SelectionFormula
                rsDruckspooler.Fields("SubRep5SelectionFormula").Value = SubRep5SelectionFormula
                rsDruckspooler.Fields("OhneDB").Value = OhneDB
                rsDruckspooler.Fields("QuerFormat").Value = QuerFormat
                rsDruckspooler.Fields("Direktdrucken").Value = Direktdrucken
                ' Update writes the new row; Nummer is not set here, so its value comes from the
                ' table.
                rsDruckspooler.Update()

                altatecWriteLine("   Druckauftrag wurde angelegt!", "cyan", 0, False, "0", "", "", "FENVAVEL_KundenInfoblatt", False, True, False, "", "", 0L)
            End If

            rsDruckspooler.Close()
            cnDruckspooler.Close()

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 0, True, "0", "", "", "AddToDruckspooler", False, True, False, "", "", 0L)

            ' On error both objects are released through CloseQuietly; on success they were closed
            ' just above.
            CloseQuietly(rsDruckspooler, cnDruckspooler)

        End Try

    End Sub

    ''' <summary>
    ''' Runs at most one queued job per call: the row with the lowest Nummer is rebuilt into a
    ''' command array, passed to CR_Drucken without preview and with dispose, and then deleted.
    ''' Directory checks that fail end the call before any job is read.
    ''' </summary>
    Public Shared Sub DruckSpooler(Optional ByVal bConsoleJN As Boolean = True)

        Dim RPTDatei As String = ""
        Dim PDFDatei As String = ""
        Dim Drucker As String = ""
        Dim AnzahlKopieren As String = ""
        Dim SelectionFormula As String = ""
        Dim ReportFormula As String = ""
        Dim SortField As String = ""
        Dim SubRepAllSelectionFormula As String = ""
        Dim Nummer As String = ""
        Dim OhneDB As Boolean = False
        Dim Direktdrucken As Boolean = False
        Dim Befehl() As String = New String(20) {}
        Dim i As Integer = 0
        Dim strSQL As String = ""

        Dim SubRep1Name As String = ""
        Dim SubRep2Name As String = ""
        Dim SubRep3Name As String = ""
        Dim SubRep4Name As String = ""
        Dim SubRep5Name As String = ""

        Dim SubRep1SelectionFormula As String = ""
        Dim SubRep2SelectionFormula As String = ""
        Dim SubRep3SelectionFormula As String = ""
        Dim SubRep4SelectionFormula As String = ""
        Dim SubRep5SelectionFormula As String = ""

        Try
            ' PDFDatei is still empty at this point, so the WAV and emistogo folders are checked,
            ' and emistogo is created, on every call.
            If InStr(PDFDatei, "\") = 0 Then

                If DirExists(gWAVPfad, False) = False Then
                    altatecWriteLine("Konnte WAV-Verzeichnis '" & gWAVPfad & "' nicht finden!", "Rot", 5000, True, "0", "", "", "DruckSpooler 1", False, True, False, "", "", 0L)
                    Exit Sub

                End If

                If DirExists(gWAVPfad & "emistogo\", False) = False Then
                    MkDir(gWAVPfad & "emistogo\")

                End If

                If DirExists(gWAVPfad & "emistogo\", False) = False Then
                    altatecWriteLine("Konnte WAV\emistogo-Verzeichnis '" & gWAVPfad & "emistogo\' nicht finden!", "Rot", 5000, True, "0", "", "", "DruckSpooler 2", False, True, False, "", "", 0L)
                    Exit Sub

                End If

            End If

            If DirExists(gReportPfad, False) = False Then
                altatecWriteLine("Konnte Reports-Verzeichnis '" & gReportPfad & "' nicht finden!", "Rot", 5000, True, "0", "", "", "DruckSpooler 3", False, True, False, "", "", 0L)
                Exit Sub

            End If

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "Rot", 5000, True, "0", "", "", "DruckSpooler 4", False, True, False, "", "", 0L)

        End Try

        ' The query returns up to 50 rows, but only row 0 is processed, so each call handles a
        ' single job.
        strSQL = "Select * From s_druckspooler Order By Nummer Limit 50;"

        Try
            Using dt As DataTable = getDataTable(strSQL, "", "")

                If dt IsNot Nothing AndAlso dt.Rows.Count <> 0 Then
                    Nummer = dt(0).Item("Nummer").ToString

                    RPTDatei = dt(0).Item("RPTDatei").ToString
                    ' RPTDatei is stored relative to gReportPfad, which is prepended here.
                    RPTDatei = gReportPfad & RPTDatei

                    PDFDatei = dt(0).Item("PDFDatei").ToString
                    ' A stored PDF name without a backslash is placed in gWAVPfad\emistogo\, while
                    ' a name with a backslash is used as a full path.
                    If InStr(PDFDatei, "\") <> 0 Then
                        PDFDatei = PDFDatei

                    Else
                        PDFDatei = gWAVPfad & "emistogo\" & PDFDatei

                    End If


                    SelectionFormula = dt(0).Item("SelectionFormula").ToString
                    ReportFormula = dt(0).Item("ReportFormula").ToString
                    SortField = dt(0).Item("SortField").ToString

                    SubRepAllSelectionFormula = dt(0).Item("SubRepAllSelectionFormula").ToString
                    SubRep1Name = dt(0).Item("SubRep1Name").ToString
                    SubRep2Name = dt(0).Item("SubRep2Name").ToString
                    SubRep3Name = dt(0).Item("SubRep3Name").ToString
                    SubRep4Name = dt(0).Item("SubRep4Name").ToString
                    SubRep5Name = dt(0).Item("SubRep5Name").ToString

                    SubRep1SelectionFormula = dt(0).Item("SubRep1SelectionFormula").ToString
                    SubRep2SelectionFormula = dt(0).Item("SubRep2SelectionFormula").ToString
                    SubRep3SelectionFormula = dt(0).Item("SubRep3SelectionFormula").ToString
                    SubRep4SelectionFormula = dt(0).Item("SubRep4SelectionFormula").ToString
                    SubRep5SelectionFormula = dt(0).Item("SubRep5SelectionFormula").ToString

                    ' Any stored text other than exactly "False" counts as True, including an
                    ' empty value.
                    If dt(0).Item("OhneDB").ToString = "False" Then
                        OhneDB = False
                    Else
                        OhneDB = True

                    End If

                    Try

                        ' Wrapped in its own Try, so a missing Direktdrucken column leaves the
                        ' flag False instead of aborting the job.
                        If dt(0).Item("Direktdrucken").ToString = "False" Then
                            Direktdrucken = False
                        Else
                            Direktdrucken = True

                        End If

                    Catch ex As Exception

                    End Try

                    ' Direct printing drops the PDF target and looks up the printer for this
                    ' report. The value returned through the second argument is passed on as
                    ' AnzahlKopieren.
                    If Direktdrucken = True Then
                        PDFDatei = ""

                        Dim querformat As String = ""

                        Drucker = getDruckerAusDruckerzuordnung(RPTDatei, querformat)
                        AnzahlKopieren = querformat

                    End If

                    ' Filling starts at index 1 because CR_Drucken skips index 0. The 21-slot
                    ' array can hold every entry built here, and unused slots stay empty.
                    If RPTDatei.Trim <> "" Then
                        i = 1
                        Befehl(i) = "RPT=" & RPTDatei

                    End If

                    If PDFDatei.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "PDF=" & PDFDatei

                    End If

                    If Drucker.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "Drucker=" & Drucker

                    End If

                    If AnzahlKopieren.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "AnzahlKopieren=" & AnzahlKopieren

                    End If

                    If SelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SelectionFormula=" & SelectionFormula

                    End If

                    If ReportFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "ReportFormula=" & ReportFormula

                    End If

                    If SortField.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SortField=" & SortField

                    End If

                    If SubRepAllSelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRepAllSelectionFormula=" & SubRepAllSelectionFormula

                    End If

                    If SubRep1Name.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep1Name=" & SubRep1Name

                    End If

                    If SubRep2Name.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep2Name=" & SubRep2Name

                    End If

                    If SubRep3Name.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep3Name=" & SubRep3Name

                    End If

                    If SubRep4Name.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep4Name=" & SubRep4Name

                    End If

                    If SubRep5Name.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep5Name=" & SubRep5Name

                    End If

                    If SubRep1SelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep1SelectionFormula=" & SubRep1SelectionFormula

                    End If

                    If SubRep2SelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep2SelectionFormula=" & SubRep2SelectionFormula

                    End If

                    If SubRep3SelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep3SelectionFormula=" & SubRep3SelectionFormula

                    End If

                    If SubRep4SelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep4SelectionFormula=" & SubRep4SelectionFormula

                    End If

                    If SubRep5SelectionFormula.Trim <> "" Then
                        i = i + 1
                        Befehl(i) = "SubRep5SelectionFormula=" & SubRep5SelectionFormula

                    End If


                    ' The OhneDB entry is always added, as OHNEDB=N or OHNEDB=J.
                    i = i + 1
                    If OhneDB = False Then
                        Befehl(i) = "OhneDB=N"

                    Else
                        Befehl(i) = "OhneDB=J"

                    End If

                    i = i + 1

                    ' An existing output file is removed first, so the export writes a new file
                    ' and the Ghostscript wait in CR_Drucken does not find the old one.
                    If FileExists(PDFDatei) Then
                        Try
                            Kill(PDFDatei)

                        Catch ex As Exception
                            altatecWriteLine(getErr(ex), "Rot", 1000, True, "0", "", "", "DruckSpooler 6", False, True, False, "", "", 0L)

                        End Try

                    End If

                    If FileExists(RPTDatei) Then
                        Try
                            ' Literal arguments are passed to the ByRef parameters, so
                            ' CR_Drucken's changes to them do not come back here.
                            CR_Drucken(Befehl, 0, False, False, True)

                        Catch ex As Exception
                            altatecWriteLine(getErr(ex) & vbNewLine &
                                          "sRPTDatei: " & RPTDatei, "Rot", 1000, True, "0", "", "", "DruckSpooler 7", False, True, False, "", "", 0L)

                        End Try

                    Else
                        altatecWriteLine("Konnte Datei '" & RPTDatei & "' nicht finden!", "Rot", 1000, True, "0", "", "", "DruckSpooler 8", False, True, False, "", "", 0L)

                    End If


                    ' The row is deleted after the attempt whether printing succeeded or the .rpt
                    ' file was missing, so a failing job does not block the queue.
                    strSQL = "Delete From s_druckspooler Where Nummer=" & Nummer & ";"
                    SQLExecute(strSQL, "", False)


                Else
                    altatecWriteLine("Kein Druckauftrag vorhanden!", "Gelb", 1000, False, "0", "", "", "DruckSpooler 9", False, True, False, "", "", 0L)
                End If
            End Using

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "Rot", 5000, True, "0", "", "", "DruckSpooler 10", False, True, False, "", "", 0L)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the command array from the arguments and runs CR_Drucken in the same process, with
    ''' iExport 0 and no preview, so the report is only exported or printed and never shown.
    ''' </summary>
    Public Shared Sub Drucken(ByVal sRPTDatei As String, ByVal sPDFDatei As String,
                              ByVal sSelectionFormula As String,
                              Optional ByVal sReportFormula As String = "",
                              Optional ByVal sSortField As String = "",
                              Optional ByVal sSubRepAllSelectionFormula As String = "",
                              Optional ByVal sSubRep1Name As String = "",
                              Optional ByVal sSubRep2Name As String = "",
                              Optional ByVal sSubRep3Name As String = "",
                              Optional ByVal sSubRep4Name As String = "",
                              Optional ByVal sSubRep5Name As String = "",
                              Optional ByVal sSubRep1SelectionFormula As String = "",
                              Optional ByVal sSubRep2SelectionFormula As String = "",
                              Optional ByVal sSubRep3SelectionFormula As String = "",
                              Optional ByVal sSubRep4SelectionFormula As String = "",
                              Optional ByVal sSubRep5SelectionFormula As String = "",
                              Optional ByVal bOhneDB As Boolean = False,
                              Optional ByVal bDisposeJN As Boolean = True)


        Dim i As Integer = 0
        ' Indexes 0 to 20; the at most 16 entries built below occupy indexes 1 to 16.
        Dim bCommand(20) As String

        If sRPTDatei.Trim <> "" Then
            i = 1
            bCommand(i) = "RPT=" & sRPTDatei
        End If

        If sPDFDatei.Trim <> "" Then
            i = i + 1
            bCommand(i) = "PDF=" & sPDFDatei
        End If

        If sSelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SelectionFormula=" & sSelectionFormula
        End If

        If sReportFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "ReportFormula=" & sReportFormula
        End If

        If sSortField.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SortField=" & sSortField
        End If

        '=========================================================
        If sSubRepAllSelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRepAllSelectionFormula=" & sSubRepAllSelectionFormula
        End If

        If sSubRep1Name.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep1Name=" & sSubRep1Name
        End If

        If sSubRep2Name.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep2Name=" & sSubRep2Name
        End If

        If sSubRep3Name.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep3Name=" & sSubRep3Name
        End If

        If sSubRep4Name.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep4Name=" & sSubRep4Name
        End If

        If sSubRep5Name.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep5Name=" & sSubRep5Name
        End If

        If sSubRep1SelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep1SelectionFormula=" & sSubRep1SelectionFormula
        End If

        If sSubRep2SelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep2SelectionFormula=" & sSubRep2SelectionFormula
        End If

        If sSubRep3SelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep3SelectionFormula=" & sSubRep3SelectionFormula
        End If

        If sSubRep4SelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep4SelectionFormula=" & sSubRep4SelectionFormula
        End If

        If sSubRep5SelectionFormula.Trim <> "" Then
            i = i + 1
            bCommand(i) = "SubRep5SelectionFormula=" & sSubRep5SelectionFormula
        End If

        '==============================================================
        i = i + 1

        If bOhneDB = False Then
            bCommand(i) = "OhneDB=N"
        Else
            bCommand(i) = "OhneDB=J"
        End If

        i = i + 1

        ' With the default bDisposeJN True, the report is released inside CR_Drucken; the return
        ' value is discarded here in either case.
        CR_Drucken(bCommand, 0, False, False, bDisposeJN)

    End Sub

    ''' <summary>
    ''' Passes one command line to CRViewer.NET.Form.exe with Vorschau=J. Each value is wrapped in double
    ''' quotes, so values must not contain double quotes themselves. Errors from starting the viewer
    ''' are discarded.
    ''' </summary>
    Public Shared Sub DruckenVorschau(ByVal sRPTDatei As String, ByVal sPDFDatei As String, ByVal sSelectionFormula As String, Optional ByVal sReportFormula As String = "", Optional ByVal sSortField As String = "", Optional ByVal sSubRepAllSelectionFormula As String = "", Optional ByVal sSubRep1Name As String = "", Optional ByVal sSubRep2Name As String = "", Optional ByVal sSubRep3Name As String = "", Optional ByVal sSubRep4Name As String = "", Optional ByVal sSubRep5Name As String = "", Optional ByVal sSubRep1SelectionFormula As String = "", Optional ByVal sSubRep2SelectionFormula As String = "", Optional ByVal sSubRep3SelectionFormula As String = "", Optional ByVal sSubRep4SelectionFormula As String = "", Optional ByVal sSubRep5SelectionFormula As String = "", Optional ByVal bOhneDB As Boolean = False)
        Dim sCommand As String = ""

        If sRPTDatei.Trim <> "" Then
            sCommand &= "RPT=""" & sRPTDatei & """ "
        End If

        If sPDFDatei.Trim <> "" Then
            sCommand &= "PDF=""" & sPDFDatei & """ "
        End If

        If sSelectionFormula.Trim <> "" Then
            sCommand &= "SelectionFormula=""" & sSelectionFormula & """ "
        End If

        If sReportFormula.Trim <> "" Then
            sCommand &= "ReportFormula=""" & sReportFormula & """ "
        End If

        If sSortField.Trim <> "" Then
            sCommand &= "SortField=""" & sSortField & """ "
        End If

        If sSubRepAllSelectionFormula.Trim <> "" Then
            sCommand &= "SubRepAllSelectionFormula=""" & sSubRepAllSelectionFormula & """ "
        End If

        If sSubRep1Name.Trim <> "" Then
            sCommand &= "SubRep1Name=""" & sSubRep1Name & """ "
        End If

        If sSubRep2Name.Trim <> "" Then
            sCommand &= "SubRep2Name=""" & sSubRep2Name & """ "
        End If

        If sSubRep3Name.Trim <> "" Then
            sCommand &= "SubRep3Name=""" & sSubRep3Name & """ "
        End If

        If sSubRep4Name.Trim <> "" Then
            sCommand &= "SubRep4Name=""" & sSubRep4Name & """ "
        End If

        If sSubRep5Name.Trim <> "" Then
            sCommand &= "SubRep5Name=""" & sSubRep5Name & """ "
        End If

        If sSubRep1SelectionFormula.Trim <> "" Then
            sCommand &= "SubRep1SelectionFormula=""" & sSubRep1SelectionFormula & """ "
        End If

        If sSubRep2SelectionFormula.Trim <> "" Then
            sCommand &= "SubRep2SelectionFormula=""" & sSubRep2SelectionFormula & """ "
        End If

        If sSubRep3SelectionFormula.Trim <> "" Then
            sCommand &= "SubRep3SelectionFormula=""" & sSubRep3SelectionFormula & """ "
        End If

        If sSubRep4SelectionFormula.Trim <> "" Then
            sCommand &= "SubRep4SelectionFormula=""" & sSubRep4SelectionFormula & """ "
        End If

        If sSubRep5SelectionFormula.Trim <> "" Then
            sCommand &= "SubRep5SelectionFormula=""" & sSubRep5SelectionFormula & """ "
        End If

        ' OhneDB is always passed, and Vorschau comes last, so the trailing space of the earlier
        ' entries is removed by the Trim below.
        If bOhneDB = False Then
            sCommand &= "OhneDB=""N"" "
        Else
            sCommand &= "OhneDB=""J"" "
        End If

        sCommand &= "Vorschau=""J"""

        Try
            Call Shell3("CRViewer.NET.Form.exe", sCommand.Trim, "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the Druckerzuordnung row for this computer and report (with LST=0) has a
    ''' Querformat value of "true" in any letter case. No row, a database error or any other value
    ''' gives False.
    ''' </summary>
    Public Shared Function getQuerformatJN(ByVal sReport As String) As Boolean

        Dim sqlQuerformat As String = ""

        Try
            ' Keeps the file name after the last backslash, lower-cased, without ".rpt".
            ' "C:\R\Rechnung.RPT" has length 17 and its last backslash at position 5, so Right
            ' takes 12 characters: "Rechnung.RPT", which becomes "rechnung".
            sReport = Right(sReport, Len(sReport) - InStrRev(sReport, "\")).ToLower.Replace(".rpt", "")

            ' Single quotes in the computer and report names are doubled so the values stay inside
            ' their SQL literals.
            Dim _SQL As String = "Select Querformat from Druckerzuordnung where Computername ='" &
                        Replace(Computer, "'", "''") & "' and Reportname = '" &
                        Replace(sReport, "'", "''") & "' And LST=0;"

            Using dt As DataTable = getDataTable(_SQL, "", "")

                If dt IsNot Nothing Then

                    If dt.Rows.Count <> 0 Then
                        sqlQuerformat = dt(0).Item("Querformat").ToString
                    End If

                End If

            End Using

        Catch ex As Exception

        End Try

        ' Option Compare Text is on, and ToLower is applied as well, so "True" and "TRUE" both
        ' count.
        If sqlQuerformat.ToLower = "true" Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
