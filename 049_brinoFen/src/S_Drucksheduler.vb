' Two record classes mirror rows of the tables s_drucksheduler and s_db_sicherung_spooler: each
' holds one row's columns in public fields and offers a save method that inserts them as a new row
' and an update method that rewrites the row whose Nummer equals lNummer. Both methods turn every
' field into a four-part string joined by ChrW(7) (a letter code, the column name, the value and a
' trailing number). They hand the resulting array to altatecClass.MakeInsertString or
' MakeUpdateString and run the SQL through altatecClass.SQLExecute. A shared Instance property
' exposes one object per class, so callers that use it share the same field values between calls.
' Save does not set lNummer itself, so the caller has to put the returned number, or a loaded
' row's number, into lNummer before calling update.
Option Strict On
''' <summary>
''' Klasse für die Funktionalität der Tabelle s_drucksheduler
''' </summary>
Public Class altatecSET_DB_DruckSheduler

    ''' <summary>
    ''' Nummer
    ''' </summary>
    Public lNummer As Long = -1
    ''' <summary>
    ''' Bezeichnung
    ''' </summary>
    Public sBezeichnung As String = ""
    ''' <summary>
    ''' RPT Datei
    ''' </summary>
    Public sRPTDatei As String = ""
    ''' <summary>
    ''' PDF Pfad
    ''' </summary>
    Public sPDFPfad As String = ""
    ''' <summary>
    ''' PDF Datei
    ''' </summary>
    Public sPDFDatei As String = ""
    ''' <summary>
    ''' Selection Formula
    ''' </summary>
    Public sSelectionFormula As String = ""
    ''' <summary>
    ''' Report Formula
    ''' </summary>
    Public sReportFormula As String = ""
    ''' <summary>
    ''' Sortier-Feld (DB)
    ''' </summary>
    Public sSortField As String = ""

    ''' <summary>
    ''' Selection-Formel, welche für alle Subreports Anwendung findet
    ''' </summary>
    Public sSubRepAllSelectionFormula As String = ""
    ''' <summary>
    ''' Name des 1. Subreports
    ''' </summary>
    Public sSubRep1Name As String = ""
    ''' <summary>
    ''' Name des 2. Subreports
    ''' </summary>
    Public sSubRep2Name As String = ""
    ''' <summary>
    ''' Name des 3. Subreports
    ''' </summary>
    Public sSubRep3Name As String = ""
    ''' <summary>
    ''' Name des 4. Subreports
    ''' </summary>
    Public sSubRep4Name As String = ""
    ''' <summary>
    ''' Name des 5. Subreports
    ''' </summary>
    Public sSubRep5Name As String = ""

    ''' <summary>
    ''' Selectionformel des 1. Subreports
    ''' </summary>
    Public sSubRep1SelectionFormula As String = ""
    ''' <summary>
    ''' Selectionformel des 2. Subreports
    ''' </summary>
    Public sSubRep2SelectionFormula As String = ""
    ''' <summary>
    ''' Selectionformel des 3. Subreports
    ''' </summary>
    Public sSubRep3SelectionFormula As String = ""
    ''' <summary>
    ''' Selectionformel des 4. Subreports
    ''' </summary>
    Public sSubRep4SelectionFormula As String = ""
    ''' <summary>
    ''' Selectionformel des 5. Subreports
    ''' </summary>
    Public sSubRep5SelectionFormula As String = ""

    ''' <summary>
    ''' E-Mail-Adresse an welche der Drucksheduler versendet werden soll
    ''' </summary>
    Public sEmailAdresse As String = ""

    ''' <summary>
    ''' E-Mail-Betreffzeile für den Versand der E-Mail
    ''' </summary>
    Public sEmailBetreff As String = ""
    ''' <summary>
    ''' Nummer des altatecMails, welches versendet werden soll
    ''' </summary>
    Public sEmailALTATECNummer As String = ""

    ''' <summary>
    ''' E-Mail-Text-Body
    ''' </summary>
    Public sEmailBody As String = ""

    ''' <summary>
    ''' Report steht nicht in der DB
    ''' </summary>
    Public jOhneDB As Boolean = False
    ''' <summary>
    ''' Querformat
    ''' </summary>
    Public jQuerFormat As Boolean = False
    ''' <summary>
    ''' Flag ob Report Montags laufen soll
    ''' </summary>
    Public jMontag As Boolean = False
    ''' <summary>
    ''' Flag ob Report Dienstags laufen soll
    ''' </summary>
    Public jDienstag As Boolean = False
    ''' <summary>
    ''' Flag ob Report Mittwochs laufen soll
    ''' </summary>
    Public jMittwoch As Boolean = False
    ''' <summary>
    ''' Flag ob Report Donnerstags laufen soll
    ''' </summary>
    Public jDonnerstag As Boolean = False
    ''' <summary>
    ''' Flag ob Report Freitags laufen soll
    ''' </summary>
    Public jFreitag As Boolean = False
    ''' <summary>
    ''' Flag ob Report Samstags laufen soll
    ''' </summary>
    Public jSamstag As Boolean = False
    ''' <summary>
    ''' Flag ob Report Sonntags laufen soll
    ''' </summary>
    Public jSonntag As Boolean = False
    ''' <summary>
    ''' Uhrzeit zu welcher der Report laufen soll
    ''' </summary>
    Public sUhrzeit As String


    ''' <summary>
    ''' One object of this class is created when the type is first used; Instance hands it out.
    ''' </summary>
    Private Shared _instance As New altatecSET_DB_DruckSheduler

    ''' <summary>
    ''' Returns the shared object and creates it again only if the field is Nothing. The field is
    ''' private and never cleared in this class, so repeated calls return the same object, and its
    ''' fields keep whatever the previous caller set.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As altatecSET_DB_DruckSheduler
        Get
            If _instance Is Nothing Then
                _instance = New altatecSET_DB_DruckSheduler
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Inserts the current field values as a new s_drucksheduler row and returns, as a string, the
    ''' largest Nummer then present in the table. The result is "" when the insert reports an error,
    ''' the query gives no row, or Nummer is DBNull. lNummer is neither read nor written here.
    ''' Example: if the highest Nummer after the insert is 42, the result is "42".
    ''' </summary>
    Public Function RunSaveemisSET_DB_DruckSheduler() As String

        Dim sMaxNr As String

        ' Replaces Nothing with "" in each string field except sUhrzeit. The change stays in the
        ' fields afterwards, which matters for the shared Instance object: later readers see ""
        ' rather than Nothing.
        If sBezeichnung Is Nothing Then sBezeichnung = ""
        If sRPTDatei Is Nothing Then sRPTDatei = ""
        If sPDFPfad Is Nothing Then sPDFPfad = ""
        If sPDFDatei Is Nothing Then sPDFDatei = ""
        If sSelectionFormula Is Nothing Then sSelectionFormula = ""
        If sReportFormula Is Nothing Then sReportFormula = ""
        If sSortField Is Nothing Then sSortField = ""

        If sSubRepAllSelectionFormula Is Nothing Then sSubRepAllSelectionFormula = ""
        If sSubRep1Name Is Nothing Then sSubRep1Name = ""
        If sSubRep2Name Is Nothing Then sSubRep2Name = ""
        If sSubRep3Name Is Nothing Then sSubRep3Name = ""
        If sSubRep4Name Is Nothing Then sSubRep4Name = ""
        If sSubRep5Name Is Nothing Then sSubRep5Name = ""
        If sSubRep1SelectionFormula Is Nothing Then sSubRep1SelectionFormula = ""
        If sSubRep2SelectionFormula Is Nothing Then sSubRep2SelectionFormula = ""
        If sSubRep3SelectionFormula Is Nothing Then sSubRep3SelectionFormula = ""
        If sSubRep4SelectionFormula Is Nothing Then sSubRep4SelectionFormula = ""
        If sSubRep5SelectionFormula Is Nothing Then sSubRep5SelectionFormula = ""
        If sEmailAdresse Is Nothing Then sEmailAdresse = ""
        If sEmailBetreff Is Nothing Then sEmailBetreff = ""
        If sEmailALTATECNummer Is Nothing Then sEmailALTATECNummer = ""
        If sEmailBody Is Nothing Then sEmailBody = ""

        ' 32 slots, indices 0 to 31, one per column; every slot is assigned below, so none reaches
        ' MakeInsertString as Nothing.
        Dim sU(31) As String


        ' Each entry joins four parts with ChrW(7). Text columns get code "T" with a trailing "50"
        ' or "255", and the Boolean columns further down get "J" with "1". For sBezeichnung =
        ' "Umsatz" the entry is "T", "Bezeichnung", "Umsatz", "50", each separated by ChrW(7).
        sU(0) = "T" & ChrW(7) & "Bezeichnung" & ChrW(7) & sBezeichnung & ChrW(7) & "50"
        sU(1) = "T" & ChrW(7) & "RPTDatei" & ChrW(7) & sRPTDatei & ChrW(7) & "255"
        sU(2) = "T" & ChrW(7) & "PDFPfad" & ChrW(7) & sPDFPfad & ChrW(7) & "255"
        sU(3) = "T" & ChrW(7) & "PDFDatei" & ChrW(7) & sPDFDatei & ChrW(7) & "255"
        sU(4) = "T" & ChrW(7) & "SelectionFormula" & ChrW(7) & sSelectionFormula & ChrW(7) & "255"
        sU(5) = "T" & ChrW(7) & "ReportFormula" & ChrW(7) & sReportFormula & ChrW(7) & "255"
        sU(6) = "T" & ChrW(7) & "SortField" & ChrW(7) & sSortField & ChrW(7) & "255"

        sU(7) = "T" & ChrW(7) & "SubRepAllSelectionFormula" & ChrW(7) & sSubRepAllSelectionFormula & ChrW(7) & "255"

        sU(8) = "T" & ChrW(7) & "SubRep1Name" & ChrW(7) & sSubRep1Name & ChrW(7) & "50"
        sU(9) = "T" & ChrW(7) & "SubRep2Name" & ChrW(7) & sSubRep2Name & ChrW(7) & "50"
        sU(10) = "T" & ChrW(7) & "SubRep3Name" & ChrW(7) & sSubRep3Name & ChrW(7) & "50"
        sU(11) = "T" & ChrW(7) & "SubRep4Name" & ChrW(7) & sSubRep4Name & ChrW(7) & "50"
        sU(12) = "T" & ChrW(7) & "SubRep5Name" & ChrW(7) & sSubRep5Name & ChrW(7) & "50"

        sU(13) = "T" & ChrW(7) & "SubRep1SelectionFormula" & ChrW(7) & sSubRep1SelectionFormula & ChrW(7) & "255"
        sU(14) = "T" & ChrW(7) & "SubRep2SelectionFormula" & ChrW(7) & sSubRep2SelectionFormula & ChrW(7) & "255"
        sU(15) = "T" & ChrW(7) & "SubRep3SelectionFormula" & ChrW(7) & sSubRep3SelectionFormula & ChrW(7) & "255"
        sU(16) = "T" & ChrW(7) & "SubRep4SelectionFormula" & ChrW(7) & sSubRep4SelectionFormula & ChrW(7) & "255"
        sU(17) = "T" & ChrW(7) & "SubRep5SelectionFormula" & ChrW(7) & sSubRep5SelectionFormula & ChrW(7) & "255"

        ' & turns the Boolean into its string form, so a set flag gives the value part "True" and
        ' a cleared one "False".
        sU(18) = "J" & ChrW(7) & "OhneDB" & ChrW(7) & jOhneDB & ChrW(7) & "1"

        sU(19) = "J" & ChrW(7) & "QuerFormat" & ChrW(7) & jQuerFormat & ChrW(7) & "1"

        sU(20) = "J" & ChrW(7) & "Montag" & ChrW(7) & jMontag & ChrW(7) & "1"
        sU(21) = "J" & ChrW(7) & "Dienstag" & ChrW(7) & jDienstag & ChrW(7) & "1"
        sU(22) = "J" & ChrW(7) & "Mittwoch" & ChrW(7) & jMittwoch & ChrW(7) & "1"
        sU(23) = "J" & ChrW(7) & "Donnerstag" & ChrW(7) & jDonnerstag & ChrW(7) & "1"
        sU(24) = "J" & ChrW(7) & "Freitag" & ChrW(7) & jFreitag & ChrW(7) & "1"
        sU(25) = "J" & ChrW(7) & "Samstag" & ChrW(7) & jSamstag & ChrW(7) & "1"
        sU(26) = "J" & ChrW(7) & "Sonntag" & ChrW(7) & jSonntag & ChrW(7) & "1"
        ' sUhrzeit has no default and is skipped by the Nothing checks above. & treats Nothing as
        ' an empty string, so an unset time still yields an entry, with an empty value part. This
        ' is the only "Z" entry, and its fourth part is empty.
        sU(27) = "Z" & ChrW(7) & "Uhrzeit" & ChrW(7) & sUhrzeit & ChrW(7) & ""
        sU(28) = "T" & ChrW(7) & "EmailAdresse" & ChrW(7) & sEmailAdresse & ChrW(7) & "255"
        sU(29) = "T" & ChrW(7) & "EmailBetreff" & ChrW(7) & sEmailBetreff & ChrW(7) & "255"
        sU(30) = "T" & ChrW(7) & "EmailALTATECNummer" & ChrW(7) & sEmailALTATECNummer & ChrW(7) & "255"
        sU(31) = "T" & ChrW(7) & "EmailBody" & ChrW(7) & sEmailBody & ChrW(7) & "255"


        ' A failed insert (SQLExecute returns its error text) gives "", so no other row is taken
        ' for the new one. Otherwise the query below decides the return value.
        If altatecClass.SQLExecute(altatecClass.MakeInsertString("s_drucksheduler", sU), "", False) <> "" Then Return ""

        Dim rMySQLRead As DataTable
        ' SQLExecute's result carries only error text, so the number is fetched by a separate
        ' query that returns the single row with the largest Nummer.
        Dim sMySQLCmd As String = "SELECT Nummer FROM s_drucksheduler ORDER BY Nummer DESC LIMIT 1;"
        Dim sError As String = ""

        ' Any error text lands in sError but is not inspected. The checks below treat a Nothing
        ' table, an empty table and a DBNull Nummer all as no result.
        rMySQLRead = altatecClass.getDataTable(sMySQLCmd, sError, "")

        ' AndAlso short-circuits, so Rows(0) is read only once the table exists and has at least
        ' one row.
        If rMySQLRead IsNot Nothing AndAlso rMySQLRead.Rows.Count > 0 AndAlso Not IsDBNull(rMySQLRead.Rows(0)("Nummer")) Then
            sMaxNr = CStr(rMySQLRead.Rows(0)("Nummer"))
        Else
            sMaxNr = ""
        End If

        Return sMaxNr

    End Function

    ''' <summary>
    ''' Writes every field back to the s_drucksheduler row whose Nummer equals lNummer and returns
    ''' SQLExecute's result unchanged: "" on success, the error text otherwise. lNummer must hold
    ''' the target row's number; with the default -1 the key passed is "-1". The entries are built
    ''' exactly as in the save method, so a column added to one method must be added to the other in
    ''' the same form.
    ''' </summary>
    Public Function RunUpdateemisSET_DB_DruckSheduler() As String

        ' Same Nothing-to-"" replacement as in the save method, again kept in the fields after the
        ' call; sUhrzeit is again left as it is.
        If sBezeichnung Is Nothing Then sBezeichnung = ""
        If sRPTDatei Is Nothing Then sRPTDatei = ""
        If sPDFPfad Is Nothing Then sPDFPfad = ""
        If sPDFDatei Is Nothing Then sPDFDatei = ""
        If sSelectionFormula Is Nothing Then sSelectionFormula = ""
        If sReportFormula Is Nothing Then sReportFormula = ""
        If sSortField Is Nothing Then sSortField = ""

        If sSubRepAllSelectionFormula Is Nothing Then sSubRepAllSelectionFormula = ""
        If sSubRep1Name Is Nothing Then sSubRep1Name = ""
        If sSubRep2Name Is Nothing Then sSubRep2Name = ""
        If sSubRep3Name Is Nothing Then sSubRep3Name = ""
        If sSubRep4Name Is Nothing Then sSubRep4Name = ""
        If sSubRep5Name Is Nothing Then sSubRep5Name = ""
        If sSubRep1SelectionFormula Is Nothing Then sSubRep1SelectionFormula = ""
        If sSubRep2SelectionFormula Is Nothing Then sSubRep2SelectionFormula = ""
        If sSubRep3SelectionFormula Is Nothing Then sSubRep3SelectionFormula = ""
        If sSubRep4SelectionFormula Is Nothing Then sSubRep4SelectionFormula = ""
        If sSubRep5SelectionFormula Is Nothing Then sSubRep5SelectionFormula = ""

        If sEmailAdresse Is Nothing Then sEmailAdresse = ""
        If sEmailBetreff Is Nothing Then sEmailBetreff = ""
        If sEmailALTATECNummer Is Nothing Then sEmailALTATECNummer = ""
        If sEmailBody Is Nothing Then sEmailBody = ""

        ' Same 32-entry layout as the insert. MakeUpdateString receives it together with the key
        ' column "Nummer" and the key value.
        Dim sU(31) As String

        sU(0) = "T" & ChrW(7) & "Bezeichnung" & ChrW(7) & sBezeichnung & ChrW(7) & "50"
        sU(1) = "T" & ChrW(7) & "RPTDatei" & ChrW(7) & sRPTDatei & ChrW(7) & "255"
        sU(2) = "T" & ChrW(7) & "PDFPfad" & ChrW(7) & sPDFPfad & ChrW(7) & "255"
        sU(3) = "T" & ChrW(7) & "PDFDatei" & ChrW(7) & sPDFDatei & ChrW(7) & "255"
        sU(4) = "T" & ChrW(7) & "SelectionFormula" & ChrW(7) & sSelectionFormula & ChrW(7) & "255"
        sU(5) = "T" & ChrW(7) & "ReportFormula" & ChrW(7) & sReportFormula & ChrW(7) & "255"
        sU(6) = "T" & ChrW(7) & "SortField" & ChrW(7) & sSortField & ChrW(7) & "255"

        sU(7) = "T" & ChrW(7) & "SubRepAllSelectionFormula" & ChrW(7) & sSubRepAllSelectionFormula & ChrW(7) & "255"

        sU(8) = "T" & ChrW(7) & "SubRep1Name" & ChrW(7) & sSubRep1Name & ChrW(7) & "50"
        sU(9) = "T" & ChrW(7) & "SubRep2Name" & ChrW(7) & sSubRep2Name & ChrW(7) & "50"
        sU(10) = "T" & ChrW(7) & "SubRep3Name" & ChrW(7) & sSubRep3Name & ChrW(7) & "50"
        sU(11) = "T" & ChrW(7) & "SubRep4Name" & ChrW(7) & sSubRep4Name & ChrW(7) & "50"
        sU(12) = "T" & ChrW(7) & "SubRep5Name" & ChrW(7) & sSubRep5Name & ChrW(7) & "50"

        sU(13) = "T" & ChrW(7) & "SubRep1SelectionFormula" & ChrW(7) & sSubRep1SelectionFormula & ChrW(7) & "255"
        sU(14) = "T" & ChrW(7) & "SubRep2SelectionFormula" & ChrW(7) & sSubRep2SelectionFormula & ChrW(7) & "255"
        sU(15) = "T" & ChrW(7) & "SubRep3SelectionFormula" & ChrW(7) & sSubRep3SelectionFormula & ChrW(7) & "255"
        sU(16) = "T" & ChrW(7) & "SubRep4SelectionFormula" & ChrW(7) & sSubRep4SelectionFormula & ChrW(7) & "255"
        sU(17) = "T" & ChrW(7) & "SubRep5SelectionFormula" & ChrW(7) & sSubRep5SelectionFormula & ChrW(7) & "255"

        sU(18) = "J" & ChrW(7) & "OhneDB" & ChrW(7) & jOhneDB & ChrW(7) & "1"
        sU(19) = "J" & ChrW(7) & "QuerFormat" & ChrW(7) & jQuerFormat & ChrW(7) & "1"

        sU(20) = "J" & ChrW(7) & "Montag" & ChrW(7) & jMontag & ChrW(7) & "1"
        sU(21) = "J" & ChrW(7) & "Dienstag" & ChrW(7) & jDienstag & ChrW(7) & "1"
        sU(22) = "J" & ChrW(7) & "Mittwoch" & ChrW(7) & jMittwoch & ChrW(7) & "1"
        sU(23) = "J" & ChrW(7) & "Donnerstag" & ChrW(7) & jDonnerstag & ChrW(7) & "1"
        sU(24) = "J" & ChrW(7) & "Freitag" & ChrW(7) & jFreitag & ChrW(7) & "1"
        sU(25) = "J" & ChrW(7) & "Samstag" & ChrW(7) & jSamstag & ChrW(7) & "1"
        sU(26) = "J" & ChrW(7) & "Sonntag" & ChrW(7) & jSonntag & ChrW(7) & "1"
        sU(27) = "Z" & ChrW(7) & "Uhrzeit" & ChrW(7) & sUhrzeit & ChrW(7) & ""
        sU(28) = "T" & ChrW(7) & "EmailAdresse" & ChrW(7) & sEmailAdresse & ChrW(7) & "255"
        sU(29) = "T" & ChrW(7) & "EmailBetreff" & ChrW(7) & sEmailBetreff & ChrW(7) & "255"
        sU(30) = "T" & ChrW(7) & "EmailALTATECNummer" & ChrW(7) & sEmailALTATECNummer & ChrW(7) & "255"
        sU(31) = "T" & ChrW(7) & "EmailBody" & ChrW(7) & sEmailBody & ChrW(7) & "255"

        ' CStr(lNummer) gives the key in decimal, so 17 becomes "17". Any error text goes straight
        ' to the caller without being checked here.
        Return altatecClass.SQLExecute(altatecClass.MakeUpdateString("s_drucksheduler", sU, "Nummer", CStr(lNummer)), "", False)

    End Function

End Class
''' <summary>
''' Klasse für die Funktionalität der Tabelle s_db_sicherung_spooler
''' </summary>
Public Class altatecSET_DB_SicherungsSpooler


    ''' <summary>
    ''' Nummer
    ''' </summary>
    Public lNummer As Long = -1
    ''' <summary>
    ''' Bezeichnung
    ''' </summary>
    Public sBezeichnung As String = ""

    ''' <summary>
    ''' Datenbank-Name
    ''' </summary>
    Public sDB_Name As String = ""
    ''' <summary>
    ''' Datenbank-Server
    ''' </summary>
    Public sDB_Server As String = ""
    ''' <summary>
    ''' Datenbank-Port
    ''' </summary>
    Public sDB_Port As Integer = 0
    ''' <summary>
    ''' Datenbank-User
    ''' </summary>
    Public sDB_User As String = ""
    ''' <summary>
    ''' Datenbank-Passwort
    ''' </summary>
    Public sDB_PWD As String = ""

    ''' <summary>
    ''' Sicherungs-Datei
    ''' </summary>
    Public sZieldatei As String = ""

    ''' <summary>
    ''' Email für die Benachrichtigung
    ''' </summary>
    Public sEmail_fuer_Benachrichtigung As String = ""

    ''' <summary>
    ''' Anwender der bei Windows-Verwaltung eingetragen wird
    ''' </summary>
    Public sAnwender_fuer_WVBenachrichtigung As String = ""


    ''' <summary>
    ''' Nur Fehler melden
    ''' </summary>
    Public jNur_Fehler_melden As Boolean = False

    ''' <summary>
    ''' Flag ob die Sicherung Montags laufen soll
    ''' </summary>
    Public jMontag As Boolean = False
    ''' <summary>
    ''' Flag ob die Sicherung Dienstags laufen soll
    ''' </summary>
    Public jDienstag As Boolean = False
    ''' <summary>
    ''' Flag ob die Sicherung Mittwochs laufen soll
    ''' </summary>
    Public jMittwoch As Boolean = False
    ''' <summary>
    ''' Flag ob die Sicherung Donnerstags laufen soll
    ''' </summary>
    Public jDonnerstag As Boolean = False
    ''' <summary>
    ''' Flag ob die Sicherung Freitags laufen soll
    ''' </summary>
    Public jFreitag As Boolean = False
    ''' <summary>
    ''' Flag ob die Sicherung Samstags laufen soll
    ''' </summary>
    Public jSamstag As Boolean = False
    ''' <summary>
    ''' Flag ob die Sicherung Sonntags laufen soll
    ''' </summary>
    Public jSonntag As Boolean = False

    ''' <summary>
    ''' Uhrzeit zu welcher die Sicherung laufen soll
    ''' </summary>
    Public sUhrzeit As String


    ''' <summary>
    ''' Flag ob die Sicherung inaktiv ist
    ''' </summary>
    Public jInaktiv As Boolean = False


    ''' <summary>
    ''' PC-Name
    ''' </summary>
    Public sComputer As String = ""

    ''' <summary>
    ''' E-Mail via CC
    ''' </summary>
    Public sEmail_fuer_Benachrichtigung_cc As String = ""

    ''' <summary>
    ''' One object of this class is created when the type is first used; Instance hands it out.
    ''' </summary>
    Private Shared _instance As New altatecSET_DB_SicherungsSpooler

    ''' <summary>
    ''' Same pattern as the print scheduler's Instance: the object is recreated only when the field
    ''' is Nothing, so callers share one set of field values.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As altatecSET_DB_SicherungsSpooler
        Get
            If _instance Is Nothing Then
                _instance = New altatecSET_DB_SicherungsSpooler
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Inserts the current fields as a new s_db_sicherung_spooler row and returns, as a string, the
    ''' largest Nummer then in the table. The result is "" when the query gives no row or a DBNull
    ''' Nummer. The insert's SQLExecute result is not looked at, so the read-back query runs after
    ''' every insert attempt. lNummer is neither read nor written here.
    ''' </summary>
    Public Function RunSaveemisSET_DB_SicherungsSpooler() As String

        Dim sMaxNr As String

        ' Nothing becomes "" in the checked string fields. sUhrzeit is not among them, and
        ' sDB_Port is an Integer, so it cannot be Nothing.
        If sBezeichnung Is Nothing Then sBezeichnung = ""
        If sDB_Name Is Nothing Then sDB_Name = ""
        If sDB_Server Is Nothing Then sDB_Server = ""
        If sDB_User Is Nothing Then sDB_User = ""
        If sDB_PWD Is Nothing Then sDB_PWD = ""
        If sZieldatei Is Nothing Then sZieldatei = ""
        If sEmail_fuer_Benachrichtigung Is Nothing Then sEmail_fuer_Benachrichtigung = ""
        If sAnwender_fuer_WVBenachrichtigung Is Nothing Then sAnwender_fuer_WVBenachrichtigung = ""

        If sComputer Is Nothing Then sComputer = ""
        If sEmail_fuer_Benachrichtigung_cc Is Nothing Then sEmail_fuer_Benachrichtigung_cc = ""

        ' 21 entries, indices 0 to 20, in the same four-part ChrW(7) layout as the print
        ' scheduler's array; all of them are assigned below.
        Dim sU(20) As String


        sU(0) = "T" & ChrW(7) & "Bezeichnung" & ChrW(7) & sBezeichnung & ChrW(7) & "50"
        sU(1) = "T" & ChrW(7) & "DB_Name" & ChrW(7) & sDB_Name & ChrW(7) & "50"
        sU(2) = "T" & ChrW(7) & "DB_Server" & ChrW(7) & sDB_Server & ChrW(7) & "50"
        ' The port is the only "L" entry, with "10" as its last part. & renders the Integer in
        ' decimal, so the default 0 becomes the value part "0".
        sU(3) = "L" & ChrW(7) & "DB_Port" & ChrW(7) & sDB_Port & ChrW(7) & "10"
        sU(4) = "T" & ChrW(7) & "DB_User" & ChrW(7) & sDB_User & ChrW(7) & "50"
        ' The password column receives the result of altatecClass.Verschlüsseln(sDB_PWD, 1), not
        ' the field itself. That result is never assigned back, so sDB_PWD keeps its value and the
        ' column and the field can differ.
        sU(5) = "T" & ChrW(7) & "DB_PWD" & ChrW(7) & altatecClass.Verschlüsseln(sDB_PWD, 1) & ChrW(7) & "255"
        sU(6) = "T" & ChrW(7) & "Zieldatei" & ChrW(7) & sZieldatei & ChrW(7) & "255"

        sU(7) = "T" & ChrW(7) & "Email_fuer_Benachrichtigung" & ChrW(7) & sEmail_fuer_Benachrichtigung & ChrW(7) & "255"
        sU(8) = "T" & ChrW(7) & "Anwender_fuer_WVBenachrichtigung" & ChrW(7) & sAnwender_fuer_WVBenachrichtigung & ChrW(7) & "50"

        sU(9) = "J" & ChrW(7) & "Nur_Fehler_melden" & ChrW(7) & jNur_Fehler_melden & ChrW(7) & "1"

        sU(10) = "J" & ChrW(7) & "Montag" & ChrW(7) & jMontag & ChrW(7) & "1"
        sU(11) = "J" & ChrW(7) & "Dienstag" & ChrW(7) & jDienstag & ChrW(7) & "1"
        sU(12) = "J" & ChrW(7) & "Mittwoch" & ChrW(7) & jMittwoch & ChrW(7) & "1"
        sU(13) = "J" & ChrW(7) & "Donnerstag" & ChrW(7) & jDonnerstag & ChrW(7) & "1"
        sU(14) = "J" & ChrW(7) & "Freitag" & ChrW(7) & jFreitag & ChrW(7) & "1"
        sU(15) = "J" & ChrW(7) & "Samstag" & ChrW(7) & jSamstag & ChrW(7) & "1"
        sU(16) = "J" & ChrW(7) & "Sonntag" & ChrW(7) & jSonntag & ChrW(7) & "1"
        ' As in the print scheduler, an unset sUhrzeit becomes an empty value part in this "Z"
        ' entry.
        sU(17) = "Z" & ChrW(7) & "Uhrzeit" & ChrW(7) & sUhrzeit & ChrW(7) & ""
        sU(18) = "T" & ChrW(7) & "Computer" & ChrW(7) & sComputer & ChrW(7) & "50"
        sU(19) = "T" & ChrW(7) & "Email_fuer_Benachrichtigung_cc" & ChrW(7) & sEmail_fuer_Benachrichtigung_cc & ChrW(7) & "255"
        sU(20) = "J" & ChrW(7) & "Inaktiv" & ChrW(7) & jInaktiv & ChrW(7) & "1"

        ' The returned error text is discarded; the method goes on to the query below in every
        ' case.
        altatecClass.SQLExecute(altatecClass.MakeInsertString("s_db_sicherung_spooler", sU), "", False)

        Dim rMySQLRead As DataTable
        ' Returns the single row with the largest Nummer; that row's Nummer becomes the method's
        ' result.
        Dim sMySQLCmd As String = "SELECT Nummer From s_db_sicherung_spooler order by Nummer DESC Limit 1;"
        Dim sError As String = ""

        rMySQLRead = altatecClass.getDataTable(sMySQLCmd, sError, "")

        ' Same guard as in the print scheduler: AndAlso stops at a Nothing table or zero rows
        ' before Rows(0) is read, and a DBNull Nummer also gives "".
        If rMySQLRead IsNot Nothing AndAlso rMySQLRead.Rows.Count > 0 AndAlso Not IsDBNull(rMySQLRead.Rows(0)("Nummer")) Then
            sMaxNr = CStr(rMySQLRead.Rows(0)("Nummer"))
        Else
            sMaxNr = ""
        End If

        Return sMaxNr

    End Function

    ''' <summary>
    ''' Writes every field back to the s_db_sicherung_spooler row whose Nummer equals lNummer and
    ''' returns SQLExecute's result: "" on success, the error text otherwise. lNummer must be set to
    ''' the target row first. The 21 entries match the save method's, so any column change has to be
    ''' made in both places.
    ''' </summary>
    Public Function RunUpdateemisSET_DB_SicherungsSpooler() As String

        ' Same Nothing-to-"" replacement as in the save method; the replaced values stay in the
        ' fields.
        If sBezeichnung Is Nothing Then sBezeichnung = ""
        If sDB_Name Is Nothing Then sDB_Name = ""
        If sDB_Server Is Nothing Then sDB_Server = ""
        If sDB_User Is Nothing Then sDB_User = ""
        If sDB_PWD Is Nothing Then sDB_PWD = ""
        If sZieldatei Is Nothing Then sZieldatei = ""
        If sEmail_fuer_Benachrichtigung Is Nothing Then sEmail_fuer_Benachrichtigung = ""
        If sAnwender_fuer_WVBenachrichtigung Is Nothing Then sAnwender_fuer_WVBenachrichtigung = ""

        If sComputer Is Nothing Then sComputer = ""
        If sEmail_fuer_Benachrichtigung_cc Is Nothing Then sEmail_fuer_Benachrichtigung_cc = ""

        Dim sU(20) As String

        sU(0) = "T" & ChrW(7) & "Bezeichnung" & ChrW(7) & sBezeichnung & ChrW(7) & "50"
        sU(1) = "T" & ChrW(7) & "DB_Name" & ChrW(7) & sDB_Name & ChrW(7) & "50"

        sU(2) = "T" & ChrW(7) & "DB_Server" & ChrW(7) & sDB_Server & ChrW(7) & "50"
        sU(3) = "L" & ChrW(7) & "DB_Port" & ChrW(7) & sDB_Port & ChrW(7) & "10"
        sU(4) = "T" & ChrW(7) & "DB_User" & ChrW(7) & sDB_User & ChrW(7) & "50"
        ' Verschlüsseln is applied again on every update, to whatever sDB_PWD holds now. If the
        ' field were filled with the text already stored in the column, the call would be applied
        ' on top of that result.
        sU(5) = "T" & ChrW(7) & "DB_PWD" & ChrW(7) & altatecClass.Verschlüsseln(sDB_PWD, 1) & ChrW(7) & "255"
        sU(6) = "T" & ChrW(7) & "Zieldatei" & ChrW(7) & sZieldatei & ChrW(7) & "255"

        sU(7) = "T" & ChrW(7) & "Email_fuer_Benachrichtigung" & ChrW(7) & sEmail_fuer_Benachrichtigung & ChrW(7) & "255"
        sU(8) = "T" & ChrW(7) & "Anwender_fuer_WVBenachrichtigung" & ChrW(7) & sAnwender_fuer_WVBenachrichtigung & ChrW(7) & "50"
        sU(9) = "J" & ChrW(7) & "Nur_Fehler_melden" & ChrW(7) & jNur_Fehler_melden & ChrW(7) & "1"

        sU(10) = "J" & ChrW(7) & "Montag" & ChrW(7) & jMontag & ChrW(7) & "1"
        sU(11) = "J" & ChrW(7) & "Dienstag" & ChrW(7) & jDienstag & ChrW(7) & "1"
        sU(12) = "J" & ChrW(7) & "Mittwoch" & ChrW(7) & jMittwoch & ChrW(7) & "1"
        sU(13) = "J" & ChrW(7) & "Donnerstag" & ChrW(7) & jDonnerstag & ChrW(7) & "1"
        sU(14) = "J" & ChrW(7) & "Freitag" & ChrW(7) & jFreitag & ChrW(7) & "1"
        sU(15) = "J" & ChrW(7) & "Samstag" & ChrW(7) & jSamstag & ChrW(7) & "1"
        sU(16) = "J" & ChrW(7) & "Sonntag" & ChrW(7) & jSonntag & ChrW(7) & "1"
        sU(17) = "Z" & ChrW(7) & "Uhrzeit" & ChrW(7) & sUhrzeit & ChrW(7) & ""
        sU(18) = "T" & ChrW(7) & "Computer" & ChrW(7) & sComputer & ChrW(7) & "50"
        sU(19) = "T" & ChrW(7) & "Email_fuer_Benachrichtigung_cc" & ChrW(7) & sEmail_fuer_Benachrichtigung_cc & ChrW(7) & "255"
        sU(20) = "J" & ChrW(7) & "Inaktiv" & ChrW(7) & jInaktiv & ChrW(7) & "1"

        ' lNummer selects the row; with the default -1 the key passed is "-1". Any error text from
        ' SQLExecute is handed back unchanged.
        Return altatecClass.SQLExecute(altatecClass.MakeUpdateString("s_db_sicherung_spooler", sU, "Nummer", CStr(lNummer)), "", False)

    End Function


End Class
