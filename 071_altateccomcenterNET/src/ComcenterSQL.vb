' Builds and runs the MySQL statements behind the mail centre. They read users, mail folders, mail
' lists and single mails from the Gruppen, s_user, korrespondenz, adressen and ansprechpartner
' tables, and write moves, copies, deletions, flags and contact assignments back. Every method is
' Shared, and most of them query through altatecClass.getDataTable or write through SQLExecute,
' log exceptions with WriteErrLog and return an empty value rather than throwing. Loading a list
' runs from GetMainListX into one of four query builders; each appends WHERE pieces through
' FilterNachSuchtext, insertState, insertMode and insertRight, and then hands the text to Fill,
' which pages the result and sets EntityCount. Folder paths are stored in ePfad with single
' backslashes, so paths that arrive with doubled backslashes are collapsed before they are
' compared or written.
Imports brinoFen
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports ADODB
Imports System.Windows
Imports brinoFen.GlobalExtensions

''' <summary>
''' All members are Shared, so the class is used without an instance; the only state it keeps is
''' EntityCount.
''' </summary>
Public Class ComcenterSQL
    ''' <summary>
    ''' Fill writes this value. It is reset to 0 before rows are added and then set to the final
    ''' list count. If the query returns no table, the list is not cleared, so the count is that of
    ''' whatever the list already held.
    ''' </summary>
    Public Shared Property EntityCount As Integer

    ''' <summary>
    ''' Shown by LoescheEmail before rows are deleted outright, which happens in Gelöschte Objekte
    ''' and Posteingang\Erledigt. The one-mail or many-mail text is chosen by the number of selected
    ''' mails.
    ''' </summary>
    Private Const DELETE_ONE_MSG = "Soll die ausgewählte Nachricht gelöscht werden?" & vbCrLf & vbCrLf & "!!!!! Achtung: Dabei werden die Emails auch aus der Korrespondenz gelöscht und gehen unwiederbringlich verloren. Sie sollten wirklich sicher sein, dass Sie die Emails nicht mehr benötigen !!!!!"
    Private Const DELETE_MANY_MSG = "Sollen die ausgewählten Nachrichten wirklich gelöscht werden?" & vbCrLf & vbCrLf & "!!!!! Achtung: Dabei werden die Emails auch aus der Korrespondenz gelöscht und gehen unwiederbringlich verloren. Sie sollten wirklich sicher sein, dass Sie die Emails nicht mehr benötigen !!!!!"

    ' Hochkommas und Backslashes in Textwerten für SQL maskieren
    Private Shared Function SqlText(value As String) As String
        ' Nothing passes through unchanged. Example: O'Neil becomes O\'Neil and a\b becomes a\\b, so
        ' MySQL reads the text as given. Folder paths in the SQL form of SQL_Ordnerpfad (with \\)
        ' are passed with single backslashes.
        If value Is Nothing Then Return value
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

#Region "Konten"

    ''' <summary>
    ''' Returns the SQL text only and does not run it. The query selects the KontenSperren rows
    ''' whose Gruppenname is the Username in scope and whose Gruppennummer3 is 0, joined to s_user
    ''' on the user name. An empty string is returned only if building the text throws.
    ''' </summary>
    Public Shared Function gibGesperrteKonten() As String
        Try
            Return "SELECT Gruppen.Name1 As User, Gruppen.Gruppennummer2, Gruppen.Gruppennummer3, s_user.Nummer As UserNummer, s_user.Anrede as UserAnrede " &
                   "FROM Gruppen INNER JOIN s_user ON Gruppen.Name1 = s_user.Username " &
                   "WHERE (((Gruppen.Gruppenname)='" & SqlText(Username) & "') AND ((Gruppen.Gruppe)='KontenSperren') AND ((Gruppen.Gruppennummer3)=0)) " &
                   "ORDER BY User;"

        Catch ex As Exception
            WriteErrLog(ex, "gibGesperrteKonten", "")
        End Try
        Return String.Empty
    End Function

#End Region

#Region "Ordner"

    ''' <summary>
    ''' Returns True when the user already has a mail folder row whose full path equals
    ''' neuerUnterordner, ignoring case. The flag bExistiertNicht is set to True on a match, despite
    ''' its name. The candidates are limited to rows below ordner, so neuerUnterordner must be the
    ''' full path, for example "Posteingang\Projekte".
    ''' </summary>
    Shared Function doesFolderAlreadyExist(username As String, ordner As String, neuerUnterordner As String) As Boolean
        Try
            neuerUnterordner = neuerUnterordner.ToLower()
            Dim bExistiertNicht As Boolean = False
            Dim Info = ""
            ' The VB literal \\\% reaches MySQL as the string text \\\%. The string literal reads
            ' this as \\% and LIKE then reads it as one literal backslash plus a wildcard. For
            ' ordner "Posteingang", the pattern therefore matches every path that starts with
            ' "Posteingang\".
            Dim table As DataTable = altatecClass.getDataTable("SELECT Gruppenname, Nummer FROM Gruppen Where Gruppe='Emailordner' AND GruppennameE='" & SqlText(username) & "' And Gruppenname Like '" & SqlText(ordner) & "\\\%' Order by Gruppenname;", Info)

            If Not table Is Nothing Then
                For Each row As DataRow In table.Rows
                    ' Both sides are lowered so that "Posteingang\Projekte" and
                    ' "posteingang\projekte" count as the same folder.
                    Dim pfad = CStr(row("Gruppenname")).ToLower()
                    If pfad = neuerUnterordner Then
                        bExistiertNicht = True
                        Exit For
                    End If
                Next
            End If

            Return bExistiertNicht
        Catch ex As Exception
            WriteErrLog(ex, "doesFolderAlreadyExist", "")
        End Try
        ' Reached only after a logged exception, and indistinguishable from "folder not found" to
        ' the caller.
        Return False
    End Function

    ''' <summary>
    ''' Builds the tree nodes for the subfolders below ordnerName and, as a side effect, may create
    ''' the default folders Posteingang\Erledigt and Posteingang\Privat. The creation depends on the
    ''' flags nachInbox and nachGelöscht. Each node is named after the last path segment and carries
    ''' the Gruppen.Nummer of its row.
    ''' </summary>
    Public Shared Function gibUnterordner(userName As String, ordnerName As String, _parent As TreeViewModel.Ordner) As List(Of TreeViewModel.Archiv)
        Dim list As New List(Of TreeViewModel.Archiv)

        Try
            Dim Info As String = String.Empty
            Dim nachInbox As Boolean = False
            Dim nachGelöscht As Boolean = False

            Dim DT As DataTable = altatecClass.getDataTable("SELECT Gruppenname, Nummer FROM Gruppen Where Gruppe='Emailordner' AND GruppennameE='" & SqlText(userName) & "' And Gruppenname Like '" & SqlText(ordnerName) & "\\\%' Order by Gruppenname;", Info, "")

            If Not DT Is Nothing Then
                ' If there are no subfolder rows at all, both flags are set, so nothing is
                ' created. The default folders are added only when the query returned Nothing, or
                ' when Posteingang has subfolders but none named Erledigt or Privat.
                If DT.Rows.Count = 0 Then
                    nachInbox = True
                    nachGelöscht = True
                End If

                For Each row As DataRow In DT.Rows
                    Dim pfad As String = CStr(row("Gruppenname"))

                    ' prüfen, ob der Ordner ein Default-Ordner ist
                    If pfad.Contains("\") Then
                        Dim folders() As String = pfad.Split("\")
                        pfad = folders(folders.Length - 1)


                        ' For Posteingang the flag is raised only by a subfolder literally named
                        ' Erledigt. For any other parent folder, every subfolder raises it, so
                        ' nothing is created there.
                        If ordnerName = "Posteingang" Then
                            If pfad = "Erledigt" Then nachInbox = True
                        Else
                            nachInbox = True
                        End If


                        ' The same rule for Privat: only Posteingang checks the name, and every
                        ' other parent folder suppresses the creation.
                        If ordnerName = "Posteingang" Then
                            If pfad = "Privat" Then nachGelöscht = True
                        Else
                            nachGelöscht = True
                        End If

                    End If

                    ' Not binds tighter than Or, so other users' folders whose name starts with
                    ' Privat are hidden. They are shown only when userName equals the current
                    ' Username.
                    If Not pfad.StartsWith("Privat") Or userName = Username Then
                        ' DB_Index keeps Gruppen.Nummer, which OrdnerLoeschen and OrdnerUmbenennen
                        ' later use as their key.
                        list.Add(New TreeViewModel.Archiv With {
                                 .Name = pfad,
                                 .IsDeletable = True,
                                 .IsRenamable = True,
                                 .Parent = _parent,
                                 .SQLPfad = pfad,
                                 .DB_Index = CLng(row("Nummer"))
                                 })
                    End If
                Next row
            End If

            ' The third argument True skips the "already exists" refusal in OrdnerHinzufuegen,
            ' which would otherwise reject exactly these two paths.
            If Not nachInbox Then OrdnerHinzufuegen(userName, "Posteingang\Erledigt", True)

            If Not nachGelöscht Then
                ' The Privat folder is created only for the user's own account, matching the
                ' visibility rule for Privat folders above.
                If userName = Username Then OrdnerHinzufuegen(userName, "Posteingang\Privat", True)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "gibUnterordner", "")
        End Try

        Return list
    End Function

    ''' <summary>
    ''' Creates an Emailordner row in Gruppen and returns the value of RunSaveGRP, or -1 if the call
    ''' is refused or fails. Unless bOhnePruefungJN is set, the two default paths are refused with a
    ''' message. This check is an exact, case-sensitive string comparison, so "Posteingang\erledigt"
    ''' is not refused.
    ''' </summary>
    Public Shared Function OrdnerHinzufuegen(ByVal username As String, gruppenname As String, Optional bOhnePruefungJN As Boolean = False) As Long
        Try
            If (Not bOhnePruefungJN) AndAlso ("Posteingang\Erledigt".Equals(gruppenname) Or "Posteingang\Privat".Equals(gruppenname)) Then
                MsgBox2("Dieser Ordner ist schon angelegt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                Return -1
            End If

            Dim ID As String = String.Empty

            ' The four fields are set on the shared altatecSET_GRP.Instance right before
            ' RunSaveGRP. The user goes into sGruppennameE, the same column the folder queries
            ' above filter on.
            altatecSET_GRP.Instance.lGruppennummer = 99
            altatecSET_GRP.Instance.sGruppenname = gruppenname
            altatecSET_GRP.Instance.sGruppe = "Emailordner"
            altatecSET_GRP.Instance.sGruppennameE = username
            Return altatecSET_GRP.Instance.RunSaveGRP()
        Catch ex As Exception
            WriteErrLog(ex, "ComcenterSQL/Ordnerhinzufuegen()", "")
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Returns the Gruppenname of the row with the given Gruppen.Nummer, or an empty string. There
    ''' is no As clause, so the result is typed Object.
    ''' </summary>
    Public Shared Function GibOrdnerPfad(index As Long)
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT gruppenname FROM gruppen WHERE Nummer = {0};", index), Info)
            If Info IsNot Nothing Then
                Return String.Empty
            End If
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows(0).Item(0)) Then
                Return table.Rows(0).Item(0)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibOrdnerPfad", "")
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Deletes only the folder's Gruppen row; korrespondenz rows whose ePfad names the folder are
    ''' not changed here. Negative ids are ignored.
    ''' </summary>
    Public Shared Sub OrdnerLoeschen(db_id As Long)
        Try
            If db_id > -1 Then
                Dim Info As String = String.Empty
                altatecClass.SQLExecute(String.Format("DELETE FROM Gruppen WHERE Nummer = {0};", db_id))
            End If
        Catch ex As Exception
            WriteErrLog(ex, "OrdnerLoeschen", "")
        End Try
    End Sub

    ''' <summary>
    ''' Renames the Gruppen row and then moves every listed mail to the new name through
    ''' VerschiebeInOrdner, with MainWindow.SelectedUsername as the owner. Because ePfad stores full
    ''' paths, neuerGruppenName must be the complete new path. Each move can raise the permission
    ''' prompt of CheckBerechtigung.
    ''' </summary>
    Public Shared Sub OrdnerUmbenennen(db_id As Long, neuerGruppenName As String, mails As List(Of EmailItem))
        Try
            If db_id > -1 Then
                Dim Info As String = String.Empty
                Dim saParamFeld As String() = New String(0) {}
                ' Each field spec joins a type letter, the column name and the value with Chr(7);
                ' this one has no fourth element, unlike most specs further down.
                saParamFeld(0) = "T" & Chr(7) & "Gruppenname" & Chr(7) & neuerGruppenName
                Dim info2 = altatecClass.SQLExecute(altatecClass.MakeUpdateString("gruppen", saParamFeld, "Nummer", db_id))

                ' An empty result from SQLExecute counts as success. Only then are the mails
                ' moved, so a failed rename leaves them under the old path.
                If String.IsNullOrEmpty(info2) Then
                    ' Emails in den neuen Ordner umziehen
                    For Each m In mails
                        VerschiebeInOrdner(m, neuerGruppenName, MainWindow.SelectedUsername)
                    Next
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "OrdnerUmbenennen", "")
        End Try


    End Sub

#End Region

#Region "Anhänge"

    ''' <summary>
    ''' Reads AttachDir and the pipe-separated AttachmentFiles of one korrespondenz row. Bare names
    ''' are joined to AttachDir, and names containing a lowercase drive letter are kept as they are.
    ''' For "a.pdf|c:\wav\b.doc|", the result is AttachDir plus a.pdf, then c:\wav\b.doc; the
    ''' trailing empty part is skipped.
    ''' </summary>
    Public Shared Function getAttachments(number As Long) As List(Of String)
        Dim attachments As New List(Of String)

        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT AttachDir, AttachmentFiles FROM korrespondenz WHERE Nummer = {0};", number), Info)

            If table IsNot Nothing Then
                ' The class [a-z] is case-sensitive, so "C:\..." takes the Path.Combine branch.
                ' Path.Combine returns a rooted second argument unchanged, so the result is the
                ' same.
                Dim regexDriveLetter As New Regex("[a-z]:[^:]*")
                Dim attDir As String = String.Empty
                Dim attFiles As String = String.Empty

                ' Rows.Item(0) throws when the Nummer has no row. The catch logs this, and an
                ' empty list goes on to correctDrivePrefix.
                If Not IsDBNull(table.Rows.Item(0).Item("AttachDir")) Then attDir = table.Rows.Item(0).Item("AttachDir")
                If Not IsDBNull(table.Rows.Item(0).Item("AttachmentFiles")) Then attFiles = table.Rows.Item(0).Item("AttachmentFiles")

                If Not String.IsNullOrEmpty(attFiles) Then
                    For Each attachFile In attFiles.Split("|")
                        If Not String.IsNullOrEmpty(attachFile) Then
                            If Not regexDriveLetter.IsMatch(attachFile) Then
                                Dim attachFileWithPath = Path.Combine(attDir, attachFile)
                                attachments.Add(attachFileWithPath)
                            Else : attachments.Add(attachFile)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "getAttachments", "")
        End Try

        ' Only paths below a \wav\ folder that exist after rebasing are returned; all other
        ' entries are dropped.
        Return correctDrivePrefix(attachments)
    End Function

#Region "Suchergebnisse kopieren"
    ''' <summary>
    ''' Rebases each path onto the current gWAVPfad by keeping gWAVPfad up to its own \wav\ and
    ''' appending the file path from its \wav\ onward. With gWAVPfad "d:\daten\wav\" and file
    ''' "x:\alt\wav\UserHome\a.pdf", the result is "d:\daten\wav\UserHome\a.pdf". There is no As
    ''' clause, so the result is typed Object.
    ''' </summary>
    Private Shared Function correctDrivePrefix(files As List(Of String))
        Dim liste = New List(Of String)

        Try

            Dim wavPfad = "\wav\"

            For Each file In files
                If file.ToLower().Contains(wavPfad) Then
                    ' If gWAVPfad itself has no \wav\, IndexOf gives -1 and Substring throws. The
                    ' catch logs this and returns the entries collected so far.
                    Dim currentIndex = gWAVPfad.ToLower().IndexOf(wavPfad)
                    Dim oldIndex = file.ToLower().IndexOf(wavPfad)

                    Dim replacedString = gWAVPfad.Substring(0, currentIndex) + file.Substring(oldIndex, file.Length - oldIndex)

                    ' Files missing at the rebased location are silently left out, so callers may
                    ' receive fewer paths than are stored.
                    If altatecClass.FileExists(replacedString) Then liste.Add(replacedString)
                End If
            Next
        Catch ex As Exception
            WriteErrLog(ex, "correctDrivePrefix", "")
        End Try


        Return liste
    End Function

#End Region

#End Region

#Region "Mail"

#Region "Mail holen"

    ''' <summary>
    ''' Lists the active users with Recht30 = -1, ordered by name and each with an icon from
    ''' ImageHelper. Names found as Name1 in GibAnzuzeigendeAnwender or as Gruppenname in
    ''' GibSperrendeAnwender are left out.
    ''' </summary>
    Public Shared Function GibAnwender() As List(Of SUser)
        Dim liste = New List(Of SUser)
        Try
            Dim listePlaceholderKonten As List(Of Konto) = KontenVerwaltung.GibAnzuzeigendeAnwender()
            Dim listeSperrend As List(Of Konto) = KontenVerwaltung.GibSperrendeAnwender()
            Dim iHelper As ImageHelper = New ImageHelper()
            Dim Result As String = String.Empty
            ' Flags in these tables are compared as -1 and 0, as in insertMode. A non-empty Result
            ' is treated as failure, and the list stays empty.
            Dim table As DataTable = altatecClass.getDataTable("SELECT Username, Nummer FROM s_user WHERE AnwenderInaktiv=0 AND Recht30=-1 ORDER BY Username;", Result)

            If String.IsNullOrEmpty(Result) AndAlso table IsNot Nothing Then
                For Each row As DataRow In table.Rows
                    ' AndAlso guards against a NULL user name first. The inner And evaluates both
                    ' Count lookups for every row, scanning both lists each time.
                    If Not IsDBNull(row.Item("Username")) AndAlso (listePlaceholderKonten.Where(Function(kt) kt.Name1 = row("Username")).Count = 0 And listeSperrend.Where(Function(kt) kt.Gruppenname = row("Username")).Count = 0) Then
                        liste.Add(New SUser With {
                                      .DB_Index = row.Item("Nummer"),
                                      .Name = row.Item("Username"),
                                      .Icon = iHelper.getUserPic(row("Username"))
                                  })
                    End If
                Next
            End If

        Catch ex As Exception
            WriteErrLog(ex, "GibAnwender", "")
        End Try

        Return liste
    End Function

    ''' <summary>
    ''' Builds "AND (Betreff LIKE … OR eFrom LIKE … OR eText LIKE …) " from the fields enabled in
    ''' the setting. It returns an empty string for blank text or when no field is enabled. Quotes
    ''' are not handled here: every caller doubles them before calling.
    ''' </summary>
    Private Shared Function FilterNachSuchtext(suchText As String, setting As FilterSetting) As String
        Dim suchString As String = ""
        Dim returnString As String = ""
        ' Backslash ist in MySQL-Textwerten und in LIKE-Mustern ein Escape-Zeichen
        suchText = suchText.Replace("\", "\\\\")
        ' Text made only of spaces adds no condition, so the query is not narrowed at all.
        If Not suchText.Trim() = "" Then
            If setting.nachBetreffSuchen Then
                suchString &= String.Format("Betreff LIKE '%{0}%' ", suchText)
            End If
            If setting.nachEmailadresseSuchen Then
                suchString &= If(Not String.IsNullOrEmpty(suchString), "OR ", "") + String.Format("eFrom LIKE '%{0}%' ", suchText)
            End If
            If setting.nachEmailTextSuchen Then
                suchString &= If(Not String.IsNullOrEmpty(suchString), "OR ", "") + String.Format("eText Like '%{0}%' ", suchText)
            End If
            ' The parentheses keep the ORs from binding with the ANDs already in the WHERE clause.
            If Not String.IsNullOrEmpty(suchString) Then returnString = String.Format("AND ({0}) ", suchString)
        End If

        Return returnString

    End Function

    ''' <summary>
    ''' Builds the list query for one ordinary folder: owner filter, KZ filter, folder path, the
    ''' 30-day archive split, the date range, the search text, status, mode and security level, and
    ''' then hands it to Fill. The folder's IstArchiv and HatArchiv decide which side of the 30-day
    ''' line is shown.
    ''' </summary>
    Public Shared Sub GibMails(ByRef emailListe As ObservableCollection(Of EmailItem), username As String, setting As FilterSetting, suchBegriff As String, modus As String, ordner As TreeViewModel.Basis, archivPage As Integer)
        Try

            ' Quotes are doubled here so the search text can sit inside the LIKE literals that
            ' FilterNachSuchtext writes.
            suchBegriff = suchBegriff.Replace("'", "''")

            ' Wenn eine der beiden Variablen ungleich einem Wert ist muss überprüft werden ob das übergebene Ordner ein Archiv ist
            ' Wenn ja: Nur die Emails von letzen 30 Tagen werden angezeigt
            ' Wenn nein: Alle Emails werden angezeigt
            Dim modifikation As String = altatecClass.getSVariable("comcenter_email_info", "Wird hier eine Emailadresse eingegeben, können alle Anwender die Emails der Angegebenen Emailkonto sehen", "", CType(1, altatecClass.e_altatec_return_type), False, False, "", False)
            Dim modifikationGesendeteObjekte As String = altatecClass.getSVariable("comcenter_email_info_gesendete",
                                "Wird hier eine Emailadresse eingegeben, können alle Anwender in Ihrem 'Gesendete Objekte'-Ordner die gesendeten Emails der Angegebenen Emailkonto sehen", "", CType(1, altatecClass.e_altatec_return_type), False, False, "", False)

            ' The IF shows eFrom as the contact when ASP is NULL, empty or 'Damen und Herren'.
            ' Fill reads these columns by name, so a column added to Fill must also be added here
            ' and in the other three list builders.
            Dim sSQL = "Select Nummer, korrespondenz.ALTATECNummer, Betreff, eTo, eFrom, Uhrzeit, Anwender, IF(ASP Is NULL Or ASP = '' or ASP = 'Damen und Herren', eFrom, ASP) As ASP,ASPNr,ePfad,STATUS,SpamPrio,Importance,InterneBemerkungen,"
            sSQL += "attachmentjn,UnGelesenJN,GeantwortetJN,WeitergeleitetJN,FB1,FB2,FB3,ecc,Projektnummer,Sicherheitsstufe,Anwender_Telefon,kz, ebcc FROM korrespondenz LEFT JOIN adressen ON adressen.ALTATECNummer = korrespondenz.ALTATECNummer Where "

            ' Den Benutzer überprüfen den Sie angegeben haben ob Sie dazu berechtigt sind.
            If Not ordner.SQL_Ordnerpfad.StartsWith("Faxeingang") And Not ordner.SQL_Ordnerpfad.StartsWith("Faxausgang") Then
                If modifikation = "" Then
                    If modifikationGesendeteObjekte = "" Then
                        sSQL &= "Anwender='" & SqlText(username) & "' AND "
                    Else
                        If ordner.SQL_Ordnerpfad = "Gesendete Objekte" Then
                            sSQL &= "(Anwender='" & SqlText(username) & "' or eFrom='" & SqlText(modifikationGesendeteObjekte) & "') AND "
                        Else
                            sSQL &= "Anwender='" & SqlText(username) & "' AND "
                        End If
                    End If
                Else
                    sSQL &= "(Anwender='" & SqlText(username) & "' or eFrom='" & SqlText(modifikation) & "') AND "
                End If
            Else
                ' Fax folders also show the rows owned by Zentrale.
                sSQL &= $"(Anwender='{SqlText(username)}' OR Anwender='Zentrale') AND "
            End If

            ' Only these four KZ values are listed here. Fax rows (FF, OF) and SMS rows (SM) are
            ' read by GibFaxMails and GibSMS.
            sSQL &= "(KZ = 'EE' OR KZ = 'EA' OR KZ = 'OE' OR KZ = 'GO') AND "

            ' The number is written unquoted; the sender text is escaped through SqlText.
            If setting.ALTATECNummer.HasValue Then sSQL &= $"Korrespondenz.ALTATECNummer = {setting.ALTATECNummer} AND "
            If Not String.IsNullOrEmpty(setting.Absender) Then sSQL &= $"eFrom = '{SqlText(setting.Absender)}' AND "

            ' An archive node queries its parent's ePfad, so "Gesendete Objekte\\Archiv" becomes
            ' ePfad='Gesendete Objekte'. The date conditions below then separate archive from
            ' parent. The piece ends without AND, because every later piece begins with one.
            sSQL &= IIf(Not ordner.IstArchiv, "ePfad='" & SqlText(ordner.SQL_Ordnerpfad.Replace("\\", "\")) & "' ", "ePfad='" & SqlText(ordner.SQL_Ordnerpfad.Replace("\\Archiv", String.Empty).Replace("\\", "\")) & "' ")

            ' Wenn der Ordner ein Archiv hat, dann sollen nur die Emails von den letzten 30 Tagen angezeigt werden.
            If ordner.HatArchiv Then sSQL &= "AND Uhrzeit > ADDDATE(CURDATE(), INTERVAL -30 DAY) "

            ' Wenn der Ordner ein Archiv ist, dann sollen die Emails, welche schon in dem Archiv angezeigt werden, nicht angezeigt werden
            If ordner.IstArchiv Then sSQL &= "AND Uhrzeit < ADDDATE(CURDATE(), INTERVAL -30 DAY) "

            ' Format keeps only the date, and MySQL compares Uhrzeit against it as midnight. So
            ' DatumBis includes that day's mails only up to 00:00:00. Archive nodes ignore the
            ' range entirely.
            If Not ordner.IstArchiv Then
                If setting.DatumVon.HasValue Then sSQL &= $"AND Uhrzeit >= '{Format(setting.DatumVon, "yyyy-MM-dd")}' "
                If setting.DatumBis.HasValue Then sSQL &= $"AND Uhrzeit <= '{Format(setting.DatumBis, "yyyy-MM-dd")}' "
            End If

            ' The order matters only for insertRight, which inspects the finished text to decide
            ' whether it must start with its own AND.
            sSQL &= FilterNachSuchtext(suchBegriff, setting)
            sSQL &= insertState(setting)
            sSQL &= insertMode(modus)
            sSQL &= insertRight(sSQL)

            ' Fill appends ORDER BY and LIMIT, so the WHERE clause must end with a space here.
            Fill(emailListe, sSQL, archivPage)


        Catch ex As Exception
            WriteErrLog(ex, "GibMails", "")
        End Try
    End Sub


    ''' <summary>
    ''' Searches across folders for the extended search. Every condition starts with AND, and the
    ''' "WHERE AND" left at the start is repaired just before Fill runs. The owner filter is either
    ''' one chosen Anwender or the list of accounts the current user may read.
    ''' </summary>
    Public Shared Sub GibMailsAusAllenOrdnern(ByRef emailListe As ObservableCollection(Of EmailItem), username As String, setting As FilterSetting, pathSelected As String, suchBegriff As String, modus As String, archivPage As Integer)
        Try

            suchBegriff = suchBegriff.Replace("'", "''")

            Dim sSql As String = "Select Nummer, korrespondenz.ALTATECNummer, Betreff, eTo, eFrom, Uhrzeit, Anwender, IF(ASP Is NULL Or ASP = '' or ASP = 'Damen und Herren', eFrom, ASP) As ASP,ASPNr,ePfad,STATUS,SpamPrio,Importance,InterneBemerkungen,"
            sSql &= "attachmentjn,UnGelesenJN,GeantwortetJN,WeitergeleitetJN,FB1,FB2,FB3,ecc,Projektnummer,Sicherheitsstufe,Anwender_Telefon,kz, ebcc FROM korrespondenz LEFT JOIN adressen ON adressen.ALTATECNummer = korrespondenz.ALTATECNummer WHERE "

            ' The date range is appended here and again further down; both copies are identical,
            ' so the result is unchanged.
            If setting.DatumVon.HasValue Then sSql &= $"AND Uhrzeit >= '{Format(setting.DatumVon, "yyyy-MM-dd")}' "
            If setting.DatumBis.HasValue Then sSql &= $"AND Uhrzeit <= '{Format(setting.DatumBis, "yyyy-MM-dd")}' "

            ' Handelt es sich um eine Mail, welche ein Anwender versendet hat? Oder um eine gesendete Mail der Zentrale?
            If Not setting.Anwender = "Alle" And Not username = "Faxeingang" And Not username = "Faxausgang" Then
                sSql &= $"AND Anwender = '{SqlText(setting.Anwender)}' "
            Else

                ' Ordnerrechte des Anwenders überprüfen, welcher die Suche gestartet hat.
                ' Nur für diese Ordner die Mails zurückgeben.
                ' Man kann ja nicht alle Emails suchen, sondern nur die, welche zur Anwenderin bzw. zum Anwender gehören
                Dim rs = New Recordset()
                Dim bd = New Connection()

                Dim szSQL As String = ""
                Dim user = ""
                Dim accessUser = ""
                ' The list always starts with the current user. Every entry ends in "', " so one
                ' trailing comma has to be removed after the loop.
                Dim listAccessUser = "'" + SqlText(altatecClass.Username) + "', "

                bd.Open(mySQL_ConnString)
                szSQL = "SELECT Name1, Gruppennummer2, Gruppennummer3 From Gruppen WHERE "   ' Postfächer und Faxmaschinen dürfen nicht auf diese Weise angezeigt werden
                szSQL += "Gruppenname='" & SqlText(altatecClass.Username) & "' "
                szSQL += "AND Gruppe='KontenSperren' "
                szSQL += "AND Gruppennummer3=0 "       ' Prüfung auf aktiv
                szSQL += "Order By Gruppennummer;"

                rs.CursorLocation = CursorLocationEnum.adUseClient
                rs.Open(szSQL, bd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' ... dann alle freigegebenen Ordner abklappern ...
                Do Until rs.EOF
                    ' Only active KontenSperren rows (Gruppennummer3 = 0) are read. A Name1 counts
                    ' only if the user exists and CheckMailboxGesperrt is false for it.
                    If altatecClass.NullConverter3(rs.Fields("Name1").Value).Trim <> "" Then
                        user = rs.Fields("Name1").Value
                        Dim sInfo As String = ""

                        If altatecClass.UserExists(user, sInfo) Then
                            If Not altatecClass.CheckMailboxGesperrt(user) Then
                                listAccessUser &= "'" + SqlText(user) + "', "
                            End If
                        End If
                    End If

                    rs.MoveNext()
                Loop

                rs.Close()
                bd.Close()

                ' Die Liste der Konten überprüfen und das letzte Komma entfernen.
                listAccessUser = listAccessUser.Trim()
                listAccessUser = Left(listAccessUser, listAccessUser.Length - 1)

                sSql &= $"AND Anwender In ({listAccessUser}) "
            End If


            ' A folder filter applies only when a folder other than "Alle Ordner" is chosen, and
            ' doubled backslashes are collapsed to match ePfad.
            If Not setting.Ordner = "Alle Ordner" And Not String.IsNullOrEmpty(pathSelected) Then
                sSql &= $"AND ePfad = '{SqlText(pathSelected.Replace("\\", "\"))}' "
            End If

            ' Under SQL comparison rules, rows with a NULL Status also fail NOT Status = 'Backup'
            ' and are left out.
            sSql &= "AND NOT Status = 'Backup' "

            If setting.ALTATECNummer.HasValue Then sSql &= $"AND Korrespondenz.ALTATECNummer = {setting.ALTATECNummer} "
            If Not String.IsNullOrEmpty(setting.Absender) Then sSql &= $"AND eFrom = '{SqlText(setting.Absender)}' "

            sSql &= FilterNachSuchtext(suchBegriff, setting)

            If setting.DatumVon.HasValue Then sSql &= $"AND Uhrzeit >= '{Format(setting.DatumVon, "yyyy-MM-dd")}' "
            If setting.DatumBis.HasValue Then sSql &= $"AND Uhrzeit <= '{Format(setting.DatumBis, "yyyy-MM-dd")}' "

            sSql &= insertState(setting)
            sSql &= insertMode(modus)
            sSql &= insertRight(sSql)

            ' Cleared before Fill, so the old list is empty even when the query fails and Fill
            ' does not clear it.
            emailListe.Clear()

            ' The query starts "… WHERE " and the first condition starts with AND, so "WHERE AND"
            ' is collapsed. The extra space keeps the ORDER BY that Fill appends separate.
            sSql = sSql.Replace("WHERE AND", "WHERE ") + " "
            Fill(emailListe, sSql, archivPage)

        Catch ex As Exception
            WriteErrLog(ex, "GibMailsAusAllenOrdnern", "")
        End Try
    End Sub


    ''' <summary>
    ''' Lists fax rows (KZ FF or OF) of a fax folder. isCentral drops the owner filter, and
    ''' istArchiv picks the date rule: newer than 30 days, or DatumVon, for the folder; older than
    ''' 30 days, or DatumBis, for the archive. The date conditions come after insertRight, which
    ''' does not affect it because none of them ends in AND.
    ''' </summary>
    Public Shared Sub GibFaxMails(ByRef emailList As ObservableCollection(Of EmailItem), pfad As String, istArchiv As Boolean, setting As FilterSetting, suchBegriff As String, modus As String, anwender As String, isCentral As Boolean, archivPage As Integer)
        Try
            ' A single-line nested If: any path ending in "archiv" becomes Faxeingang when it
            ' starts with faxeingang and Faxausgang otherwise. So "Faxeingang\Archiv" is read as
            ' "Faxeingang".
            If pfad.ToLower().EndsWith("archiv") Then If pfad.ToLower().StartsWith("faxeingang") Then pfad = "Faxeingang" Else pfad = "Faxausgang"

            suchBegriff = suchBegriff.Replace("'", "''")

            Dim sSQL = "Select Nummer, korrespondenz.ALTATECNummer, Betreff, eTo, eFrom, Uhrzeit, Anwender, IF(ASP Is NULL Or ASP = '' or ASP = 'Damen und Herren', eFrom, ASP) As ASP,ASPNr,ePfad,STATUS,SpamPrio,Importance,InterneBemerkungen,"
            ' WHERE True lets every following piece begin with AND. The extra cc column is read by
            ' Fill only in fax mode.
            sSQL &= "attachmentjn,UnGelesenJN,GeantwortetJN,WeitergeleitetJN,FB1,FB2,FB3,ecc,Projektnummer,Sicherheitsstufe,Anwender_Telefon,kz,ebcc,cc FROM korrespondenz LEFT JOIN adressen ON adressen.ALTATECNummer = korrespondenz.ALTATECNummer  WHERE True "

            sSQL &= $"AND ePfad = '{SqlText(pfad.Replace("\\", "\"))}' "
            sSQL &= "AND KZ IN ('FF','OF') "

            ' Without central access, the user sees their own fax rows plus those owned by
            ' Zentrale.
            If Not isCentral Then sSQL &= $"AND (anwender = '{SqlText(anwender)}' OR anwender = 'Zentrale') "
            If setting.ALTATECNummer.HasValue Then
                sSQL &= $"AND Korrespondenz.ALTATECNummer = {setting.ALTATECNummer} "
            End If

            sSQL &= insertState(setting)
            sSQL &= insertMode(modus)
            sSQL &= insertRight(sSQL)

            If Not istArchiv Then
                ' Im Archiv: die Emails sollen nicht angezeigt werden, welche schon im Archiv angezeigt werden
                If Not setting.DatumVon Is Nothing Then
                    sSQL &= $"AND Uhrzeit >= '{Format(setting.DatumVon, "yyyy-MM-dd")}' "
                Else
                    sSQL &= "AND Uhrzeit > ADDDATE(CURDATE(), INTERVAL -30 DAY) "
                End If
            Else
                ' In the archive, a set DatumBis replaces the 30-day limit, and DatumVon is not
                ' applied.
                If Not setting.DatumBis Is Nothing Then
                    sSQL &= $"AND Uhrzeit <= '{Format(setting.DatumBis, "yyyy-MM-dd")}' "
                Else
                    sSQL &= "AND Uhrzeit < ADDDATE(CURDATE(), INTERVAL -30 DAY) "
                End If
            End If


            ' True makes Fill show the cc column as both sender and recipient.
            Fill(emailList, sSQL, archivPage, True)

        Catch ex As Exception
            WriteErrLog(ex, "GibFaxMails", "")
        End Try
    End Sub


    ''' <summary>
    ''' Lists SMS rows of a folder with the same owner, path and 30-day rules as GibMails. It has no
    ''' system-variable widening, sender, customer or date-range filter.
    ''' </summary>
    Public Shared Sub GibSMS(ByRef emailListe As ObservableCollection(Of EmailItem), username As String, setting As FilterSetting, suchBegriff As String, modus As String, ordner As TreeViewModel.Basis, archivPage As Integer)
        Try

            suchBegriff = suchBegriff.Replace("'", "''")

            Dim sSQL = "Select Nummer, korrespondenz.ALTATECNummer, Betreff, eTo, eFrom, Uhrzeit, Anwender, IF(ASP Is NULL Or ASP = '' or ASP = 'Damen und Herren', eFrom, ASP) As ASP,ASPNr,ePfad,STATUS,SpamPrio,Importance,InterneBemerkungen,"
            sSQL &= "attachmentjn,UnGelesenJN,GeantwortetJN,WeitergeleitetJN,FB1,FB2,FB3,ecc,Projektnummer,Sicherheitsstufe,Anwender_Telefon,kz, ebcc FROM korrespondenz LEFT JOIN adressen ON adressen.ALTATECNummer = korrespondenz.ALTATECNummer  Where "

            If Not ordner.SQL_Ordnerpfad.StartsWith("Faxeingang") And Not ordner.SQL_Ordnerpfad.StartsWith("Faxausgang") Then
                sSQL &= "Anwender='" & SqlText(username) & "' " & "AND "
            Else
                sSQL &= $"(Anwender='{SqlText(username)}' OR Anwender='Zentrale') AND "
            End If

            sSQL &= IIf(Not ordner.IstArchiv, "ePfad='" & SqlText(ordner.SQL_Ordnerpfad.Replace("\\", "\")) & "' ", "ePfad='" & SqlText(ordner.SQL_Ordnerpfad.Replace("\\Archiv", String.Empty).Replace("\\", "\")) & "' ")

            ' Wenn der Ordner ein Archiv hat, dann sollen nur die Emails von den letzten 30 Tagen angezeigt werden.
            If ordner.HatArchiv Then sSQL &= "AND Uhrzeit > ADDDATE(CURDATE(), INTERVAL -30 DAY) "

            ' Wenn der Ordner ein Archiv ist, dann sollen die Emails, welche schon in dem Archiv angezeigt werden, nicht angezeigt werden
            If ordner.IstArchiv Then sSQL &= "AND Uhrzeit < ADDDATE(CURDATE(), INTERVAL -30 DAY) "

            sSQL &= FilterNachSuchtext(suchBegriff, setting)
            sSQL &= insertState(setting)
            sSQL &= insertMode(modus)
            sSQL &= insertRight(sSQL)
            ' Appended after insertRight; it begins with its own AND, so it follows the security
            ' clause directly.
            sSQL &= "AND KZ = 'SM' "

            Fill(emailListe, sSQL, archivPage)

        Catch ex As Exception
            WriteErrLog(ex, "GibMails", "")
        End Try
    End Sub

    ''' <summary>
    ''' The list MainWindow.Lade_EMails shows: the extended search over all folders, the faxes of a fax
    ''' folder (loadAll), the SMS of an SMS folder or the mails of one folder, each filtered by the list
    ''' filter (modus), the search text and the filter setting. nummer is the mail to select again.
    ''' </summary>
    Public Shared Function GetMainListX(modus As String, subFolder As String, loadAll As Boolean, inPersonenOrdner As String, suchText As String, nummer As Long,
                                        setting As FilterSetting, ordner As TreeViewModel.Basis, archivPage As Integer, erweiterteSuche As Boolean) As IList(Of EmailItem)
        Dim liste As New ObservableCollection(Of EmailItem)
        Try
            ' A missing setting or search text is replaced so that the builders can read their
            ' members without null checks.
            If setting Is Nothing Then setting = New FilterSetting
            If suchText Is Nothing Then suchText = ""
            ' The setting's Anwender wins; otherwise the owner of the opened personal folder is
            ' used.
            Dim anwender As String = If(String.IsNullOrEmpty(setting.Anwender), inPersonenOrdner, setting.Anwender)
            ' A non-empty subFolder overrides the node's own SQL path.
            Dim pfad As String = If(String.IsNullOrEmpty(subFolder), ordner.SQL_Ordnerpfad, subFolder)
            If erweiterteSuche Then
                GibMailsAusAllenOrdnern(liste, anwender, setting, pfad, suchText, modus, archivPage)
            ElseIf loadAll Then
                ' Central access, which drops the owner filter in GibFaxMails, holds for an
                ' Anwender node or when the opened folder owner is Faxeingang or Faxausgang.
                Dim zentral As Boolean = TypeOf ordner Is TreeViewModel.Anwender OrElse inPersonenOrdner = "Faxeingang" OrElse inPersonenOrdner = "Faxausgang"
                GibFaxMails(liste, pfad, ordner.IstArchiv, setting, suchText, modus, anwender, zentral, archivPage)
            ElseIf pfad.StartsWith("SMS") Then
                GibSMS(liste, anwender, setting, suchText, modus, ordner, archivPage)
            Else
                GibMails(liste, anwender, setting, suchText, modus, ordner, archivPage)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GetMainListX", "")
        End Try
        ' Returned even after an exception, so the caller may receive an empty or partly filled
        ' list.
        Return liste
    End Function

    ''' <summary>
    ''' Every status but alle adds a filter. The trailing % also matches stored values that continue
    ''' after the description text.
    ''' </summary>
    Private Shared Function insertState(setting As FilterSetting) As String
        Dim statusArt = ""
        Try
            Select Case setting.Status
                Case Is <> Status.alle
                    ' Fill maps stored STATUS values back to the enum by description after
                    ' removing "!", so the prefix match here and that lookup agree for values that
                    ' begin with the description.
                    statusArt &= $"AND Status LIKE '{setting.Status.GetDescription()}%' "
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "insertState", "")
        End Try
        Return statusArt
    End Function

    ''' <summary>
    ''' Maps the list filter names to conditions on the -1/0 flags and Importance. An unknown name
    ''' such as "Alle" adds nothing. High and low priority accept both English and German stored
    ''' values.
    ''' </summary>
    Private Shared Function insertMode(modus As String) As String
        Dim statement As String = ""
        Try
            Select Case modus
                Case "Gelesene"
                    statement &= "AND UnGelesenJN = 0 "
                Case "Ungelesene"
                    statement &= "AND UnGelesenJN = -1 "
                Case "Mit Anhang"
                    statement &= "AND attachmentjn = -1 "
                Case "Ohne Anhang"
                    statement &= "AND attachmentjn = 0 "
                Case "Hohe Priorität"
                    statement &= "AND (Importance = 'High' OR Importance = 'Hoch') "
                Case "Normale Priorität"
                    statement &= "AND Importance = 'Normal' "
                Case "Niedrige Priorität"
                    ' This case ends with ")" and no space. The "AND " that insertRight appends
                    ' next still parses directly after the parenthesis.
                    statement &= "AND (Importance = 'Low' OR Importance = 'Niedrig')"
            End Select

        Catch ex As Exception
            WriteErrLog(ex, "insertMode", "")
        End Try
        Return statement
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fügt Sicherheitsstufe ein
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Shared Function insertRight(sSQL As String) As String
        Try
            ' Limits rows to a Sicherheitsstufe at or below MainWindow.Sicherheitsstufe. The
            ' leading AND is left out when the text already ends with "AND ", compared
            ' case-insensitively. After "ePfad='Posteingang' " with level 3, the clause is "AND
            ' Sicherheitsstufe <= 3 ". Only the clause is returned, and the caller appends it.
            Return String.Format(If(sSQL.ToUpper.EndsWith("AND "), "", "AND ") & "Sicherheitsstufe <= {0} ", MainWindow.Sicherheitsstufe)
        Catch ex As Exception
            WriteErrLog(ex, "insertRight", "")
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Appends newest-first ordering and a page limit, runs the query and turns each row into an
    ''' EmailItem. archivPage -1 and 0 both give the first MaxEmailCount rows. With MaxEmailCount
    ''' 500 and archivPage 2, the limit is LIMIT 1000,500.
    ''' </summary>
    Private Shared Sub Fill(ByRef emailListe As ObservableCollection(Of EmailItem), sSQL As String, archivPage As Integer, Optional istFax As Boolean = False)
        Try
            If archivPage = -1 Then
                sSQL &= "ORDER BY korrespondenz.Uhrzeit DESC"
                sSQL &= String.Format(" LIMIT {0};", MainWindow.MaxEmailCount)
            Else
                sSQL &= "ORDER BY korrespondenz.Uhrzeit DESC"
                sSQL &= String.Format(" LIMIT {0},{1};", archivPage * MainWindow.MaxEmailCount, MainWindow.MaxEmailCount)
            End If

            Dim Info As String = String.Empty
            Dim table As DataTable = altatecClass.getDataTable(sSQL, Info)
            Dim statusList As New List(Of Status)
            ' All enum values are collected once so that each row's STATUS text can be matched by
            ' description.
            statusList.AddRange([Enum].GetValues(GetType(Status)))

            Dim index As Integer = 0
            If table IsNot Nothing Then
                ' Cleared only once a table has come back, so a failed query leaves the previous
                ' items in place.
                emailListe.Clear()
                EntityCount = 0

                For Each row As DataRow In table.Rows
                    index += 1
                    Dim mail = New EmailItem()

                    ' Nummer is the only column read without a DBNull check.
                    mail.Nummer = CLng(row.Item("Nummer"))
                    If Not IsDBNull(row.Item("ALTATECNummer")) Then mail.ALTATECNummer = CLng(row.Item("ALTATECNummer"))
                    ' Line breaks are removed and the subject is trimmed for the single-line list
                    ' display; GibMail keeps the raw subject.
                    If Not IsDBNull(row.Item("Betreff")) Then mail.Betreff = row.Item("Betreff").ToString.Replace(vbCrLf, String.Empty).Trim()
                    If Not IsDBNull(row.Item("eTo")) Then mail.eTo = CStr(row.Item("eTo"))
                    If Not IsDBNull(row.Item("eFrom")) Then mail.eFrom = CStr(row.Item("eFrom"))
                    If Not IsDBNull(row.Item("Uhrzeit")) Then mail.Uhrzeit = DirectCast(row.Item("Uhrzeit"), Date?)
                    If Not IsDBNull(row.Item("Anwender")) Then mail.Anwender = CStr(row.Item("Anwender"))
                    If Not IsDBNull(row.Item("ASP")) Then mail.Ansprechpartner = CStr(row.Item("ASP"))
                    If Not IsDBNull(row.Item("ASPNr")) Then mail.AnsprechpartnerNummer = CLng(row.Item("ASPNr"))
                    If Not IsDBNull(row.Item("ePfad")) Then mail.ePfad = CStr(row.Item("ePfad"))
                    ' A "!" in the stored text is ignored. If no description matches,
                    ' FirstOrDefault yields the enum default, the value 0.
                    If Not IsDBNull(row.Item("STATUS")) Then mail.Status = statusList.Where(Function(s) GetDescription(s) = row.Item("STATUS").ToString.Replace("!", String.Empty)).FirstOrDefault()
                    If Not IsDBNull(row.Item("SpamPrio")) Then mail.SpamPrio = CInt(row.Item("SpamPrio"))
                    If Not IsDBNull(row.Item("Importance")) Then mail.Importance = CStr(row.Item("Importance"))
                    ' CBool turns -1 and any other non-zero value into True, and 0 into False.
                    If Not IsDBNull(row.Item("attachmentjn")) Then mail.HasAttachment = CBool(row.Item("attachmentjn"))
                    If Not IsDBNull(row.Item("UnGelesenJN")) Then mail.IstUngelesen = CBool(row.Item("UnGelesenJN"))
                    If Not IsDBNull(row.Item("GeantwortetJN")) Then mail.HatGeantwortet = CBool(row.Item("GeantwortetJN"))
                    If Not IsDBNull(row.Item("WeitergeleitetJN")) Then mail.IstWeitergeleitet = CBool(row.Item("WeitergeleitetJN"))
                    If Not IsDBNull(row.Item("FB1")) Then mail.Firmenbezeichnung1 = CStr(row.Item("FB1"))
                    If Not IsDBNull(row.Item("FB2")) Then mail.Firmenbezeichnung2 = CStr(row.Item("FB2"))
                    If Not IsDBNull(row.Item("FB3")) Then mail.Firmenbezeichnung3 = CStr(row.Item("FB3"))
                    If Not IsDBNull(row.Item("ecc")) Then mail.CC = CStr(row.Item("ecc"))
                    If Not IsDBNull(row.Item("ebcc")) Then mail.BCC = CStr(row.Item("ebcc"))
                    If Not IsDBNull(row.Item("Sicherheitsstufe")) Then mail.Berechtigungsstufe = CInt(row.Item("Sicherheitsstufe"))
                    If Not IsDBNull(row.Item("Projektnummer")) Then mail.Projektnummer = CStr(row.Item("Projektnummer"))
                    If Not IsDBNull(row.Item("InterneBemerkungen")) Then mail.Bemerkungen = CStr(row.Item("InterneBemerkungen"))
                    If Not IsDBNull(row.Item("Anwender_Telefon")) Then mail.Aliasname = CStr(row.Item("Anwender_Telefon"))
                    If Not IsDBNull(row.Item("kz")) Then mail.kz = CStr(row.Item("kz"))
                    ' For fax rows, sender and recipient both show the cc column, the same column
                    ' GetFaxnummer returns.
                    If istFax Then
                        If Not IsDBNull(row.Item("cc")) Then
                            mail.eFrom = CStr(row.Item("cc"))
                            mail.eTo = CStr(row.Item("cc"))
                        End If
                    End If

                    ' Index is the 1-based position within the loaded page, not within the whole
                    ' result.
                    mail.Index = index
                    emailListe.Add(mail)

                Next
            End If

            EntityCount = emailListe.Count()

        Catch ex As Exception
            WriteErrLog(ex, "Fill", "")
        End Try
    End Sub

#End Region

#Region "Mail holen"

    ''' <summary>
    ''' Loads one mail by Nummer with the same columns as the list query, plus a combined display
    ''' text in ASP_FB1_FB2_FB3. It returns Nothing when no row exists or an exception occurs.
    ''' Unlike Fill, the STATUS text is compared without removing "!".
    ''' </summary>
    Public Shared Function GibMail(nummer As Long) As EmailItem
        Dim Email As EmailItem = Nothing
        Try

            Dim sSQL = "Select Nummer, korrespondenz.ALTATECNummer, Betreff, eTo, eFrom, Uhrzeit, Anwender, If(ASP Is NULL Or ASP = '' or ASP = 'Damen und Herren', eFrom, ASP) As ASP,ASPNr,ePfad,STATUS,SpamPrio,Importance,InterneBemerkungen,"
            sSQL &= "attachmentjn,UnGelesenJN,GeantwortetJN,WeitergeleitetJN,FB1,FB2,FB3,ecc,ebcc,Projektnummer,Sicherheitsstufe,Anwender_Telefon,kz FROM korrespondenz LEFT JOIN adressen ON adressen.ALTATECNummer = korrespondenz.ALTATECNummer  Where "
            ' Nummer is a Long, so it is concatenated unquoted.
            sSQL &= "Nummer=" & nummer & ";"

            Dim Info As String = String.Empty
            Dim table As DataTable = altatecClass.getDataTable(sSQL, Info)
            Dim statusList As New List(Of Status)
            statusList.AddRange([Enum].GetValues(GetType(Status)))

            If Not table Is Nothing Then
                For Each row As DataRow In table.Rows

                    Email = New EmailItem()

                    Email.Nummer = CLng(row.Item("Nummer"))
                    If Not IsDBNull(row.Item("ALTATECNummer")) Then Email.ALTATECNummer = CLng(row.Item("ALTATECNummer"))
                    If Not IsDBNull(row.Item("Betreff")) Then Email.Betreff = CStr(row.Item("Betreff"))
                    If Not IsDBNull(row.Item("eTo")) Then Email.eTo = CStr(row.Item("eTo"))
                    If Not IsDBNull(row.Item("eFrom")) Then Email.eFrom = CStr(row.Item("eFrom"))
                    If Not IsDBNull(row.Item("Uhrzeit")) Then Email.Uhrzeit = DirectCast(row.Item("Uhrzeit"), Date?)
                    If Not IsDBNull(row.Item("Anwender")) Then Email.Anwender = CStr(row.Item("Anwender"))
                    If Not IsDBNull(row.Item("ASP")) Then Email.Ansprechpartner = CStr(row.Item("ASP"))
                    If Not IsDBNull(row.Item("ASPNr")) Then Email.AnsprechpartnerNummer = CLng(row.Item("ASPNr"))
                    If Not IsDBNull(row.Item("ePfad")) Then Email.ePfad = CStr(row.Item("ePfad"))
                    If Not IsDBNull(row.Item("STATUS")) Then Email.Status = statusList.Where(Function(s) GetDescription(s) = row.Item("STATUS")).FirstOrDefault()
                    If Not IsDBNull(row.Item("SpamPrio")) Then Email.SpamPrio = CInt(row.Item("SpamPrio"))
                    If Not IsDBNull(row.Item("Importance")) Then Email.Importance = CStr(row.Item("Importance"))
                    If Not IsDBNull(row.Item("attachmentjn")) Then Email.HasAttachment = CBool(row.Item("attachmentjn"))
                    If Not IsDBNull(row.Item("UnGelesenJN")) Then Email.IstUngelesen = CBool(row.Item("UnGelesenJN"))
                    If Not IsDBNull(row.Item("GeantwortetJN")) Then Email.HatGeantwortet = CBool(row.Item("GeantwortetJN"))
                    If Not IsDBNull(row.Item("WeitergeleitetJN")) Then Email.IstWeitergeleitet = CBool(row.Item("WeitergeleitetJN"))
                    If Not IsDBNull(row.Item("FB1")) Then Email.Firmenbezeichnung1 = CStr(row.Item("FB1"))
                    If Not IsDBNull(row.Item("FB2")) Then Email.Firmenbezeichnung2 = CStr(row.Item("FB2"))
                    If Not IsDBNull(row.Item("FB3")) Then Email.Firmenbezeichnung3 = CStr(row.Item("FB3"))
                    If Not IsDBNull(row.Item("ecc")) Then Email.CC = CStr(row.Item("ecc"))
                    If Not IsDBNull(row.Item("ebcc")) Then Email.BCC = CStr(row.Item("ebcc"))

                    Dim fb1 = ""
                    Dim fb2 = ""
                    Dim fb3 = ""
                    Dim asp = ""
                    Dim ALTATECNummer = ""
                    If Not IsDBNull(row.Item("ALTATECNummer")) Then ALTATECNummer = row.Item("ALTATECNummer")
                    If Not IsDBNull(row.Item("FB1")) Then fb1 = CStr(row.Item("FB1"))
                    If Not IsDBNull(row.Item("FB2")) Then fb2 = CStr(row.Item("FB2"))
                    If Not IsDBNull(row.Item("FB3")) Then fb3 = CStr(row.Item("FB3"))
                    If Not IsDBNull(row.Item("ASP")) Then asp = CStr(row.Item("ASP"))

                    ' The trims remove gaps from empty parts. With number 1042, FB1 "Nord", FB2
                    ' empty, FB3 "Technik" and ASP "Vertrieb", the result is "1042 / Nord Technik
                    ' / Vertrieb". With only the number set, it is "1042 / /".
                    Email.ASP_FB1_FB2_FB3 = ALTATECNummer & " / " & (((fb1 & " " & fb2).Trim & " " & fb3).Trim & " / " & asp).Trim

                    If Not IsDBNull(row.Item("Sicherheitsstufe")) Then Email.Berechtigungsstufe = CInt(row.Item("Sicherheitsstufe"))
                    If Not IsDBNull(row.Item("Projektnummer")) Then Email.Projektnummer = CStr(row.Item("Projektnummer"))
                    If Not IsDBNull(row.Item("InterneBemerkungen")) Then Email.Bemerkungen = CStr(row.Item("InterneBemerkungen"))
                    If Not IsDBNull(row.Item("Anwender_Telefon")) Then Email.Aliasname = CStr(row.Item("Anwender_Telefon"))
                    If Not IsDBNull(row.Item("kz")) Then Email.kz = CStr(row.Item("kz"))

                Next
            End If

            Return Email

        Catch ex As Exception
            WriteErrLog(ex, "GibMail", "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns eHtmlText, or eText when the HTML is only whitespace, with every %%WAVPFAD%%
    ''' replaced by gWAVPfad. A NULL eHtmlText returns an empty string without trying eText. A NULL
    ''' eText in the fallback throws on the assignment, is logged, and also gives an empty string.
    ''' </summary>
    Public Shared Function GibHTMLText(nummer As Long) As String
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT eHtmlText, eText FROM korrespondenz WHERE Nummer = {0};", nummer), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Dim content As String = table.Rows.Item(0).Item(0)
                If content.Trim() = "" Then
                    content = table.Rows.Item(0).Item(1)
                End If
                content = content.Replace("%%WAVPFAD%%", gWAVPfad)
                Return content
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibHTMLText", "")
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Plain-text body, or an empty string for a missing row or NULL. KopiereInOrdner copies it
    ''' into the new row.
    ''' </summary>
    Public Shared Function GibKlarText(nummer As Long) As String
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT eText FROM korrespondenz WHERE Nummer = {0};", nummer), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Return table.Rows.Item(0).Item(0)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibKlarText", "")
        End Try
        Return String.Empty
    End Function

#End Region

#Region "Mail bearbeiten"

    ''' <summary>
    ''' Moves the mail to Posteingang\Erledigt and marks it read in one update; the owner stays the
    ''' same.
    ''' </summary>
    Public Shared Sub SetzeErledigt(nummer As Long)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(1) {}
            saParamFeld(0) = "T" & Chr(7) & "ePfad" & Chr(7) & "Posteingang\Erledigt"
            saParamFeld(1) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & CStr(False)
            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SetzeErledigt", "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets only the unread flag. VerschiebeInOrdner calls it after moving mails that belong to
    ''' other users.
    ''' </summary>
    Public Shared Sub SetzeUnGelesen(nummer As Long, ungelesen As Boolean)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(0) {}
            saParamFeld(0) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & CStr(ungelesen)
            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SetzeUnGelesen", "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the EmailItem's Projektnummer back to its row.
    ''' </summary>
    Public Shared Sub SetzeProjektnummer(mail As EmailItem)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(0) {}
            saParamFeld(0) = "T" & Chr(7) & "Projektnummer" & Chr(7) & mail.Projektnummer & Chr(7) & 60

            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SetzeProjektnummer", "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes Berechtigungsstufe to the row's SicherheitsStufe, the value insertRight compares
    ''' against. A missing mail is ignored.
    ''' </summary>
    Public Shared Sub SetzeSicherheitsStufe(mail As EmailItem)
        If mail Is Nothing Then Return
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(0) {}
            saParamFeld(0) = "L" & Chr(7) & "SicherheitsStufe" & Chr(7) & mail.Berechtigungsstufe & Chr(7) & 1

            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SetzeSicherheitsStufe", "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns "Normal" when the target is the current user, or when the target's level is not
    ''' below the mail's. Otherwise the user is asked, and the answer is "Ja" or "Nein". With target
    ''' level 2 and mail level 3 the prompt appears. The callers write nothing on "Nein" and lower
    ''' the mail's level on "Ja".
    ''' </summary>
    Public Shared Function CheckBerechtigung(neuerAnwender As String, KorrNummer As Integer) As String
        If neuerAnwender = Username Then Return "Normal"
        If altatecClass.getSicherheitsstufe(neuerAnwender) < altatecClass.GetSicherheitsstufeKorr(KorrNummer) Then
            If MsgBox2("Diese Email hat eine höhere Berechtigungsstufe als der Anwender '" & neuerAnwender & "'." & vbCrLf &
                       "Wenn Sie diese Email trotzdem verschieben wird die Berechtigungsstufe dieser Email herabgesetzt." & vbCrLf &
                       "Dadurch kann ggf. diese Email von anderen Anwender gelesen werden (z.B. in der Korrespondenz)!" & vbCrLf &
                       "Email trotzdem verschieben?",
                        MessageBoxButton.YesNo, "Achtung!", MessageBoxImage.Information) = MessageBoxResult.Yes Then
                Return "Ja"
            End If
            Return "Nein"
        End If
        Return "Normal"
    End Function

    ''' <summary>
    ''' Moves a mail to another folder and owner. SMS is refused, and an archive target is
    ''' redirected to its parent folder; the bare "Archiv" has no parent and is refused. The
    ''' permission answer decides whether ePfad, Anwender and the unread flag are written, with the
    ''' level lowered on "Ja".
    ''' </summary>
    Public Shared Sub VerschiebeInOrdner(mail As EmailItem, neuerOrdner As String, neuerAnwender As String)
        Try
            If "SMS" = neuerOrdner Then
                MsgBox2("In diesen Ordner können keine E-Mails verschoben werden!", MessageBoxButton.OK, "Information", MessageBoxImage.Information)
                Return
            End If

            If isInterruptedForArchive(neuerOrdner) Then
                Dim nextFolder = getParentOfArchive(neuerOrdner)
                If String.IsNullOrEmpty(nextFolder) Then
                    MsgBox2("Eine E-Mail kann nicht in ein Archiv verschoben werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                    Return
                End If
                neuerOrdner = nextFolder
            End If

            Dim Info As String = String.Empty
            ' A mail handed to another user becomes unread; a move within the own account keeps
            ' its current state.
            Dim bUserUngelesen As Boolean = IIf(Not neuerAnwender = Username, True, mail.IstUngelesen)
            Select Case CheckBerechtigung(neuerAnwender, mail.Nummer)
                Case "Normal"
                    Dim saParamFeld As String() = New String(2) {}
                    ' Doubled backslashes are collapsed, so "Posteingang\\Projekte" is stored as
                    ' "Posteingang\Projekte", the form the list queries compare against.
                    saParamFeld(0) = "T" & Chr(7) & "ePfad" & Chr(7) & neuerOrdner.Replace("\\", "\") & Chr(7) & 255
                    saParamFeld(1) = "T" & Chr(7) & "Anwender" & Chr(7) & neuerAnwender & Chr(7) & 50
                    saParamFeld(2) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & CStr(bUserUngelesen) & Chr(7) & 1

                    altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer))
                Case "Ja"
                    Dim saParamFeld As String() = New String(3) {}
                    saParamFeld(0) = "T" & Chr(7) & "ePfad" & Chr(7) & neuerOrdner.Replace("\\", "\") & Chr(7) & 255
                    saParamFeld(1) = "T" & Chr(7) & "Anwender" & Chr(7) & neuerAnwender & Chr(7) & 50
                    saParamFeld(2) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & CStr(bUserUngelesen) & Chr(7) & 1
                    ' On "Ja", the mail takes the target user's level so that it stays visible to
                    ' them under insertRight.
                    saParamFeld(3) = "L" & Chr(7) & "SicherheitsStufe" & Chr(7) & altatecClass.getSicherheitsstufe(neuerAnwender) & Chr(7) & 1

                    altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer))
            End Select

            ' Uses the owner stored on the EmailItem as it was loaded, not neuerAnwender.
            If (Not mail.Anwender.Equals(Username)) Then
                SetzeUnGelesen(mail.Nummer, True)
            End If

        Catch ex As Exception
            WriteErrLog(ex, "VerschiebeInOrdner", "")
        End Try
    End Sub

    ''' <summary>
    ''' Links one mail to a customer and contact. "Herr " and "Frau " are removed anywhere in the
    ''' name, so "Frau Dr. " plus a surname is stored as "Dr. " plus that surname.
    ''' </summary>
    Public Shared Sub SetzeKundenakte(mail As EmailItem, altatecNr As Long, aspNr As Long, aspName As String)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(2) {}
            saParamFeld(0) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & altatecNr & Chr(7) & 10
            saParamFeld(1) = "L" & Chr(7) & "ASPNr" & Chr(7) & aspNr & Chr(7) & 10
            saParamFeld(2) = "T" & Chr(7) & "ASP" & Chr(7) & aspName.Replace("Herr ", "").Replace("Frau ", "") & Chr(7) & 100

            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SetzeKundenakte", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the update for one mail and then widens its WHERE clause. For e-mail, every incoming
    ''' row (KZ EE) with that sender address is updated; for fax, every FF or OF row with that Cc.
    ''' The widening relies on MakeUpdateString writing exactly "Nummer=&lt;number&gt;"; if it does
    ''' not, the text is unchanged and only the single mail is updated.
    ''' </summary>
    Public Shared Sub SetzeKundenakteFuerEmailAdresse(mail As EmailItem, altatecNr As Long, aspNr As Long, aspName As String, adresse As String, Optional istFax As Boolean = False)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(2) {}
            saParamFeld(0) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & altatecNr & Chr(7) & 10
            saParamFeld(1) = "L" & Chr(7) & "ASPNr" & Chr(7) & aspNr & Chr(7) & 10
            saParamFeld(2) = "T" & Chr(7) & "ASP" & Chr(7) & aspName.Replace("Herr ", "").Replace("Frau ", "") & Chr(7) & 100

            Dim updateString = altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer)
            If istFax Then
                updateString = updateString.Replace("Nummer=" & mail.Nummer, "Cc='" & SqlText(adresse) & "' AND (KZ='OF' Or KZ='FF')")
            Else
                updateString = updateString.Replace("Nummer=" & mail.Nummer, "eFrom='" & SqlText(adresse) & "' AND (KZ='EE')")
            End If

            altatecClass.SQLExecute(updateString)
        Catch ex As Exception
            WriteErrLog(ex, "SetzeKundenakteFuerEmailAdresse", "")
        End Try
    End Sub


    ''' <summary>
    ''' The same widening as SetzeKundenakteFuerEmailAdresse, but for outgoing rows (KZ EA) matched
    ''' on eTo; fax rows are matched on Cc as before.
    ''' </summary>
    Public Shared Sub SetzeKundenakteFuerEmailAdresse2(mail As EmailItem, altatecNr As Long, aspNr As Long, aspName As String, adresse As String, Optional istFax As Boolean = False)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(2) {}
            saParamFeld(0) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & altatecNr & Chr(7) & 10
            saParamFeld(1) = "L" & Chr(7) & "ASPNr" & Chr(7) & aspNr & Chr(7) & 10
            saParamFeld(2) = "T" & Chr(7) & "ASP" & Chr(7) & aspName.Replace("Herr ", "").Replace("Frau ", "") & Chr(7) & 100

            Dim updateString = altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer)
            If istFax Then
                updateString = updateString.Replace("Nummer=" & mail.Nummer, "Cc='" & SqlText(adresse) & "' AND (KZ='OF' Or KZ='FF')")
            Else
                updateString = updateString.Replace("Nummer=" & mail.Nummer, "eTo='" & SqlText(adresse) & "' AND (KZ='EA')")
            End If

            altatecClass.SQLExecute(updateString)
        Catch ex As Exception
            WriteErrLog(ex, "SetzeKundenakteFuerEmailAdresse2", "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new korrespondenz row that copies the mail for another owner and folder, always
    ''' marked unread, and copies its attachment files into that user's folder under gWAVPfad. An
    ''' archive target is redirected to its parent; the bare "Archiv" ends the call without a
    ''' message.
    ''' </summary>
    Public Shared Sub KopiereInOrdner(mail As EmailItem, neuerOrdner As String, neuerAnwender As String)
        Try
            If isInterruptedForArchive(neuerOrdner) Then
                Dim nextFolder = getParentOfArchive(neuerOrdner)
                If String.IsNullOrEmpty(nextFolder) Then Return
                neuerOrdner = nextFolder
            End If

            Dim Info As String = String.Empty
            Dim id = altatecClass.getZählerID("korrespondenz", DB_ConnString)
            ' Builds gWAVPfad\UserHome\<user without spaces>\Email\IN\<yyyy_MM>\, so the owner
            ' "Team Nord" uses the folder "TeamNord". If the result does not start with gWAVPfad
            ' (ignoring case), it is rebuilt from mail.Uhrzeit.Value without the trailing
            ' backslash.
            Dim attachDir = Path.Combine(gWAVPfad, "UserHome", neuerAnwender.Replace(" ", ""), "Email", "IN", Format(mail.Uhrzeit, "yyyy_MM")) & "\"
            If Not attachDir.ToLower.StartsWith(gWAVPfad.ToLower()) Then
                attachDir = Path.Combine(gWAVPfad, "UserHome", neuerAnwender.Replace(" ", ""), "Email", "IN", Format(mail.Uhrzeit.Value, "yyyy_MM"))
            End If

            ' Twenty-nine field specs, indices 0 to 28, each of the form type letter, column,
            ' value and an extra element joined by Chr(7), for MakeInsertString.
            Dim saParamFeld As String() = New String(28) {}
            ' Only "Normal" and "Ja" insert a row; the two branches differ only in the
            ' Sicherheitsstufe in entry 19.
            Dim sStatus = CheckBerechtigung(neuerAnwender, mail.Nummer)
            If sStatus = "Normal" Then
                saParamFeld(0) = "L" & Chr(7) & "Nummer" & Chr(7) & id & Chr(7) & ""
                saParamFeld(1) = "T" & Chr(7) & "Betreff" & Chr(7) & mail.Betreff & Chr(7) & 255
                ' The texts, notes, return path and attachment list are read again from the source
                ' row by Nummer, because the list query does not load them. The HTML copy stores
                ' the text returned by GibHTMLText, with %%WAVPFAD%% already replaced and eText as
                ' fallback.
                saParamFeld(2) = "T" & Chr(7) & "Bemerkungen" & Chr(7) & gibFaxInhalt(mail.Nummer) & Chr(7) & 255
                saParamFeld(3) = "M" & Chr(7) & "eTo" & Chr(7) & mail.eTo & Chr(7) & ""
                saParamFeld(4) = "T" & Chr(7) & "eFrom" & Chr(7) & mail.eFrom & Chr(7) & 255
                saParamFeld(5) = "DZ" & Chr(7) & "Uhrzeit" & Chr(7) & mail.Uhrzeit & Chr(7) & ""
                saParamFeld(6) = "T" & Chr(7) & "Anwender" & Chr(7) & neuerAnwender & Chr(7) & 50
                saParamFeld(7) = "T" & Chr(7) & "ASP" & Chr(7) & mail.Ansprechpartner & Chr(7) & 100
                saParamFeld(8) = "L" & Chr(7) & "ASPNr" & Chr(7) & mail.AnsprechpartnerNummer & Chr(7) & 10
                saParamFeld(9) = "T" & Chr(7) & "ePfad" & Chr(7) & neuerOrdner.Replace("\\", "\") & Chr(7) & 255
                saParamFeld(10) = "T" & Chr(7) & "STATUS" & Chr(7) & GetDescription(mail.Status) & Chr(7) & 20
                saParamFeld(11) = "L" & Chr(7) & "SpamPrio" & Chr(7) & mail.SpamPrio & Chr(7) & 11
                saParamFeld(12) = "T" & Chr(7) & "Importance" & Chr(7) & mail.Importance & Chr(7) & 10
                saParamFeld(13) = "J" & Chr(7) & "attachmentjn" & Chr(7) & CStr(mail.HasAttachment) & Chr(7) & 1
                ' A copy always starts unread, whatever the state of the original.
                saParamFeld(14) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & CStr(True) & Chr(7) & 1
                saParamFeld(15) = "J" & Chr(7) & "GeantwortetJN" & Chr(7) & CStr(mail.HatGeantwortet) & Chr(7) & 1
                saParamFeld(16) = "J" & Chr(7) & "WeitergeleitetJN" & Chr(7) & CStr(mail.IstWeitergeleitet) & Chr(7) & 1
                saParamFeld(17) = "M" & Chr(7) & "ecc" & Chr(7) & mail.CC & Chr(7) & ""
                saParamFeld(18) = "T" & Chr(7) & "eReturnPath" & Chr(7) & GetReturnPath(mail) & Chr(7) & 255
                saParamFeld(19) = "L" & Chr(7) & "Sicherheitsstufe" & Chr(7) & mail.Berechtigungsstufe & Chr(7) & 1

                saParamFeld(20) = "T" & Chr(7) & "Projektnummer" & Chr(7) & mail.Projektnummer & Chr(7) & 60
                saParamFeld(21) = "T" & Chr(7) & "Anwender_Telefon" & Chr(7) & mail.Aliasname & Chr(7) & 50
                saParamFeld(22) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & mail.ALTATECNummer & Chr(7) & ""
                saParamFeld(23) = "T" & Chr(7) & "KZ" & Chr(7) & mail.kz & Chr(7) & 50
                saParamFeld(24) = "M" & Chr(7) & "eText" & Chr(7) & GibKlarText(mail.Nummer) & Chr(7) & ""
                saParamFeld(25) = "M" & Chr(7) & "eHTMLText" & Chr(7) & GibHTMLText(mail.Nummer) & Chr(7) & ""
                saParamFeld(26) = "M" & Chr(7) & "InterneBemerkungen" & Chr(7) & gibBemerkungen(mail.Nummer) & Chr(7) & 255
                saParamFeld(27) = "M" & Chr(7) & "AttachmentFiles" & Chr(7) & GetAttachmentFiles(mail.Nummer) & Chr(7) & ""
                saParamFeld(28) = "T" & Chr(7) & "AttachDir" & Chr(7) & attachDir & Chr(7) & 255

                Dim sResult = altatecClass.SQLExecute(altatecClass.MakeInsertString("korrespondenz", saParamFeld))
                ' An insert failure is only written to the console; the user sees no message.
                If Not String.IsNullOrEmpty(sResult) Then Console.WriteLine("Fehler beim Kopieren der Email: " & vbCrLf & sResult)

            ElseIf sStatus = "Ja" Then

                saParamFeld(0) = "L" & Chr(7) & "Nummer" & Chr(7) & id & Chr(7) & ""
                saParamFeld(1) = "T" & Chr(7) & "Betreff" & Chr(7) & mail.Betreff & Chr(7) & 255
                saParamFeld(2) = "T" & Chr(7) & "Bemerkungen" & Chr(7) & gibFaxInhalt(mail.Nummer) & Chr(7) & 255
                saParamFeld(3) = "M" & Chr(7) & "eTo" & Chr(7) & mail.eTo & Chr(7) & ""
                saParamFeld(4) = "T" & Chr(7) & "eFrom" & Chr(7) & mail.eFrom & Chr(7) & 255
                saParamFeld(5) = "DZ" & Chr(7) & "Uhrzeit" & Chr(7) & mail.Uhrzeit & Chr(7) & ""
                saParamFeld(6) = "T" & Chr(7) & "Anwender" & Chr(7) & neuerAnwender & Chr(7) & 50
                saParamFeld(7) = "T" & Chr(7) & "ASP" & Chr(7) & mail.Ansprechpartner & Chr(7) & 100
                saParamFeld(8) = "L" & Chr(7) & "ASPNr" & Chr(7) & mail.AnsprechpartnerNummer & Chr(7) & 10
                saParamFeld(9) = "T" & Chr(7) & "ePfad" & Chr(7) & neuerOrdner.Replace("\\", "\") & Chr(7) & 255
                saParamFeld(10) = "T" & Chr(7) & "STATUS" & Chr(7) & GetDescription(mail.Status) & Chr(7) & 20
                saParamFeld(11) = "L" & Chr(7) & "SpamPrio" & Chr(7) & mail.SpamPrio & Chr(7) & 11
                saParamFeld(12) = "T" & Chr(7) & "Importance" & Chr(7) & mail.Importance & Chr(7) & 10
                saParamFeld(13) = "J" & Chr(7) & "attachmentjn" & Chr(7) & CStr(mail.HasAttachment) & Chr(7) & 1
                saParamFeld(14) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & CStr(True) & Chr(7) & 1
                saParamFeld(15) = "J" & Chr(7) & "GeantwortetJN" & Chr(7) & CStr(mail.HatGeantwortet) & Chr(7) & 1
                saParamFeld(16) = "J" & Chr(7) & "WeitergeleitetJN" & Chr(7) & CStr(mail.IstWeitergeleitet) & Chr(7) & 1
                saParamFeld(17) = "M" & Chr(7) & "ecc" & Chr(7) & mail.CC & Chr(7) & ""
                saParamFeld(18) = "T" & Chr(7) & "eReturnPath" & Chr(7) & GetReturnPath(mail) & Chr(7) & 255
                ' On "Ja", the copy takes the new owner's level instead of the original's.
                saParamFeld(19) = "L" & Chr(7) & "Sicherheitsstufe" & Chr(7) & altatecClass.getSicherheitsstufe(neuerAnwender) & Chr(7) & 1

                saParamFeld(20) = "T" & Chr(7) & "Projektnummer" & Chr(7) & mail.Projektnummer & Chr(7) & 60
                saParamFeld(21) = "T" & Chr(7) & "Anwender_Telefon" & Chr(7) & mail.Aliasname & Chr(7) & 50
                saParamFeld(22) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & mail.ALTATECNummer & Chr(7) & ""
                saParamFeld(23) = "T" & Chr(7) & "KZ" & Chr(7) & mail.kz & Chr(7) & 50
                saParamFeld(24) = "M" & Chr(7) & "eText" & Chr(7) & GibKlarText(mail.Nummer) & Chr(7) & ""
                saParamFeld(25) = "M" & Chr(7) & "eHTMLText" & Chr(7) & GibHTMLText(mail.Nummer) & Chr(7) & ""
                saParamFeld(26) = "M" & Chr(7) & "InterneBemerkungen" & Chr(7) & gibBemerkungen(mail.Nummer) & Chr(7) & 255
                saParamFeld(27) = "M" & Chr(7) & "AttachmentFiles" & Chr(7) & GetAttachmentFiles(mail.Nummer) & Chr(7) & ""
                saParamFeld(28) = "T" & Chr(7) & "AttachDir" & Chr(7) & attachDir & Chr(7) & 255

                Dim sResult = altatecClass.SQLExecute(altatecClass.MakeInsertString("korrespondenz", saParamFeld))
                If Not String.IsNullOrEmpty(sResult) Then Console.WriteLine("Fehler beim Kopieren der Email: " & vbCrLf & sResult)
            End If

            ' The directory is rebased onto the current gWAVPfad before creation, using the same
            ' \wav\ rule as correctDrivePrefix.
            Directory.CreateDirectory(replaceDrivePrefix(attachDir))

            ' The files are paired by index, so the two lists must come back in matching order.
            ' Fewer new than old entries throw on the index; the catch logs this and stops the
            ' copy.
            Dim oldFiles = altatecClass.getEmailAttachments(mail.Nummer)
            Dim newFiles = altatecClass.getEmailAttachments(id, True)

            For i = 0 To oldFiles.Count - 1
                FileCopy(oldFiles(i), newFiles(i))
            Next

        Catch ex As Exception
            WriteErrLog(ex, "KopiereInOrdner", "")
        End Try
    End Sub

    ''' <summary>
    ''' Moving to the trash goes through VerschiebeInOrdner, so the same permission prompt can
    ''' appear.
    ''' </summary>
    Private Shared Sub MoveToDeletedObjects(mail As EmailItem, anwender As String)
        VerschiebeInOrdner(mail, "Gelöschte Objekte", anwender)
    End Sub

    ''' <summary>
    ''' Deletes or trashes the selected mails, deciding by the folder of the first one. From
    ''' Gelöschte Objekte, and from Posteingang\Erledigt if AusErledigtLoeschen allows it, rows are
    ''' deleted after confirmation. Mails in any other folder are moved to Gelöschte Objekte. The
    ''' result is True when something was done, and False for an empty selection, a refusal, No, or
    ''' an exception.
    ''' </summary>
    Public Shared Function LoescheEmail(mails As IEnumerable(Of EmailItem), anwender As String) As Boolean
        Try
            If mails.Count = 0 Then Return False
            Dim mail = mails(0)

            ' Only the first mail's ePfad is checked, so a mixed selection is handled entirely by
            ' that mail's folder.
            If "Gelöschte Objekte".Equals(mail.ePfad) Then
                If MsgBox2(If(mails.Count = 1, DELETE_ONE_MSG, DELETE_MANY_MSG), MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information) = MessageBoxResult.Yes Then
                    For Each m In mails
                        Dim Info As String = String.Empty
                        ' The DELETE removes the korrespondenz row itself, which is why the
                        ' confirmation warns that the mail disappears from the correspondence too.
                        altatecClass.SQLExecute(String.Format("DELETE FROM korrespondenz WHERE Nummer = {0};", m.Nummer))
                    Next
                    Return True
                End If

            ElseIf "Posteingang\Erledigt" = mail.ePfad Then
                ' The shared flag defaults to True, so deleting from Erledigt is allowed unless
                ' something has set it to False.
                If Not KontenVerwaltung.AusErledigtLoeschen Then
                    MsgBox2("Sie dürfen die Nachrichten aus diesem Ordner nicht mehr löschen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
                    Return False
                End If

                If MsgBox2(If(mails.Count = 1, DELETE_ONE_MSG, DELETE_MANY_MSG), MessageBoxButton.YesNo, "Achtung!", MessageBoxImage.Information) = MessageBoxResult.Yes Then
                    For Each m In mails
                        Dim Info As String = String.Empty
                        altatecClass.SQLExecute(String.Format("DELETE FROM korrespondenz WHERE Nummer = {0};", m.Nummer))
                    Next
                    Return True
                End If
            Else
                For Each m In mails
                    MoveToDeletedObjects(m, anwender)
                Next

                Return True
            End If

        Catch ex As Exception
            WriteErrLog(ex, "LoescheEmail", "")
        End Try
        Return False
    End Function

#End Region

#Region "Bemerkungen"

    ''' <summary>
    ''' Rows(0) is read without a count check; a missing row throws, is logged, and gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function gibBemerkungen(nummer As Long) As String
        Try
            Dim Info As String = String.Empty
            Dim table As DataTable = altatecClass.getDataTable(String.Format("SELECT InterneBemerkungen FROM korrespondenz WHERE Nummer = {0};", nummer), Info)
            If Not table Is Nothing Then
                If (Not IsDBNull(table.Rows(0).Item("InterneBemerkungen"))) Then
                    Return CStr(table.Rows(0).Item("InterneBemerkungen"))
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "gibBemerkungen", "")
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads the Bemerkungen column, which is separate from InterneBemerkungen; KopiereInOrdner
    ''' copies both.
    ''' </summary>
    Public Shared Function gibFaxInhalt(nummer As Long) As String
        Try
            Dim Info As String = String.Empty
            Dim table As DataTable = altatecClass.getDataTable(String.Format("SELECT Bemerkungen FROM korrespondenz WHERE Nummer = {0};", nummer), Info)
            If Not table Is Nothing Then
                If Not IsDBNull(table.Rows(0).Item("Bemerkungen")) Then Return CStr(table.Rows(0).Item("Bemerkungen"))
            End If
        Catch ex As Exception
            WriteErrLog(ex, "gibFaxInhalt", "")
        End Try
        Return String.Empty
    End Function

    Public Shared Sub speichereBemerkungen(email As EmailItem)
        Try
            Dim bemerkungen = gibBemerkungen(email.Nummer)
            ' Writes only when the text has changed. In VB, Nothing equals "", so a Nothing note
            ' with nothing stored also exits here.
            If bemerkungen = email.Bemerkungen Then Exit Sub
            ' An empty note never overwrites existing notes, so notes cannot be cleared through
            ' this method.
            If email.Bemerkungen = "" And bemerkungen <> "" Then Exit Sub

            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(0) {}
            Dim bemerkung As String = email.Bemerkungen
            saParamFeld(0) = "T" & Chr(7) & "InterneBemerkungen" & Chr(7) & If(bemerkung IsNot Nothing, bemerkung, "") & Chr(7) & 255
            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", email.Nummer))
        Catch ex As Exception
            WriteErrLog(ex, "speichereBemerkungen", "")
        End Try
    End Sub

#End Region

#Region "Anhänge"

#Region "Suchergebnisse kopieren"

    ''' <summary>
    ''' The column name is inserted into the SELECT as given. The method returns the raw value, or
    ''' Nothing for NULL, a missing table or an exception.
    ''' </summary>
    Public Shared Function getField(number As Long, field As String) As Object
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT {0} FROM korrespondenz WHERE nummer = {1};", field, number), Info)
            If table IsNot Nothing AndAlso Not IsDBNull(table(0)(0)) Then Return table(0)(0)
        Catch ex As Exception
            WriteErrLog(ex, "getField", "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Joins the file list with "|", including a trailing "|". getAttachments splits on the same
    ''' separator and skips the resulting empty part.
    ''' </summary>
    Public Shared Function getAttachmentsString(number As Long) As String
        Dim z As String = ""
        For Each file In altatecClass.getEmailAttachments(number)
            z &= file & "|"
        Next
        Return z
    End Function

    Public Shared Function GetAttachmentDir(number As Long) As String
        Dim z As String = ""
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT AttachDir FROM korrespondenz WHERE Nummer = {0};", number), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then Return table.Rows.Item(0).Item(0)
        Catch ex As Exception
            WriteErrLog(ex, "GetAttachmentDir", "")
        End Try
        Return z
    End Function

    ''' <summary>
    ''' Returns the stored AttachmentFiles text unchanged; KopiereInOrdner writes it into the copied
    ''' row.
    ''' </summary>
    Public Shared Function GetAttachmentFiles(number As Long) As String
        Dim z As String = ""
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT AttachmentFiles FROM korrespondenz WHERE Nummer = {0};", number), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then Return table.Rows.Item(0).Item(0)
        Catch ex As Exception
            WriteErrLog(ex, "GetAttachmentDir", "")
        End Try
        Return z
    End Function

    ''' <summary>
    ''' Rebases a single directory onto the current gWAVPfad, without an existence check. With
    ''' gWAVPfad "d:\daten\wav\", "x:\alt\wav\UserHome\A" becomes "d:\daten\wav\UserHome\A". A path
    ''' without \wav\ is returned unchanged.
    ''' </summary>
    Private Shared Function replaceDrivePrefix(dir As String) As String
        Try
            Dim wavPfad = "\wav\"
            If dir.ToLower().Contains(wavPfad) Then
                Dim currentIndex = gWAVPfad.ToLower().IndexOf(wavPfad)
                Dim oldIndex = dir.ToLower().IndexOf(wavPfad)

                dir = gWAVPfad.Substring(0, currentIndex) + dir.Substring(oldIndex, dir.Length - oldIndex)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "replaceDrivePrefix", "")
        End Try

        Return dir
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Writes the edited subject; GibBetreffAenderbarkeit decides whether editing is offered.
    ''' </summary>
    Public Shared Sub SpeichereBetreff(mail As EmailItem)
        Try
            Dim Info As String = String.Empty
            Dim saParamFeld As String() = New String(0) {}
            saParamFeld(0) = "T" & Chr(7) & "Betreff" & Chr(7) & mail.Betreff
            altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", saParamFeld, "Nummer", mail.Nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SpeichereBetreff", "")
        End Try
    End Sub

    Public Shared Sub ClearEmails(anwender As String)
        ' Permanently deletes every row of the user in Gelöschte Objekte, without confirmation and
        ' without a Try, so anything thrown reaches the caller.
        altatecClass.SQLExecute($"DELETE FROM korrespondenz WHERE Anwender = '{SqlText(anwender)}' AND ePfad = '{"Gelöschte Objekte"}';")
    End Sub

#Region "Lesebestaetigung"

    ''' <summary>
    ''' Maps the stored Ue49 value: "1" gives NichtAbgefragt, "-1" gives Abgefragt, and any other
    ''' value, NULL or failure gives Keine.
    ''' </summary>
    Public Shared Function GibLeseBestaetigungsStatus(email As EmailItem) As LeseBestaetigungsStatus
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT Ue49 FROM korrespondenz WHERE Nummer = {0};", email.Nummer), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Dim antwort = table.Rows.Item(0).Item(0)
                If antwort = "1" Then Return LeseBestaetigungsStatus.NichtAbgefragt
                If antwort = "-1" Then Return LeseBestaetigungsStatus.Abgefragt

                Return LeseBestaetigungsStatus.Keine
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibLeseBestaetigungsStatus", "")
        End Try
        Return LeseBestaetigungsStatus.Keine
    End Function

    Public Shared Sub SetzeLesebestaetigungAlsAbgefragt(email As EmailItem)
        Try
            ' Writes -1, which the next GibLeseBestaetigungsStatus call reads as Abgefragt.
            altatecClass.SQLExecute(String.Format("UPDATE korrespondenz SET Ue49 = -1 WHERE Nummer = {0};", email.Nummer))
        Catch ex As Exception
            WriteErrLog(ex, "SetzeLesebestaetigungAlsAbgefragt", "")
        End Try
    End Sub

    ''' <summary>
    ''' KopiereInOrdner copies this stored return path into the new row.
    ''' </summary>
    Public Shared Function GetReturnPath(email As EmailItem) As String
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT eReturnPath FROM korrespondenz WHERE Nummer = {0};", email.Nummer), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Return table.Rows.Item(0).Item(0)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GetReturnPath", "")
        End Try
        Return String.Empty
    End Function

#End Region

#Region "Ordnerpfade"

    ''' <summary>
    ''' Returns True for the four archive paths and the bare "Archiv", after doubled backslashes are
    ''' collapsed. So "Gesendete Objekte\\Archiv" matches. The comparison is exact and
    ''' case-sensitive.
    ''' </summary>
    Public Shared Function isInterruptedForArchive(ordnerPfad As String) As Boolean
        Try
            Dim pfad = ordnerPfad.Replace("\\", "\")
            Select Case pfad
                Case "Posteingang\Erledigt\Archiv", "Gesendete Objekte\Archiv", "Faxeingang\Archiv", "Faxausgang\Archiv", "Archiv"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "isInterruptedForArchive", "")
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Gives the parent of each archive path accepted above, except the bare "Archiv", which maps
    ''' to an empty string. Callers treat that empty string as "cannot move here".
    ''' </summary>
    Public Shared Function getParentOfArchive(ordnerPfad As String) As String
        Try
            Dim pfad = ordnerPfad.Replace("\\", "\")
            Select Case pfad
                Case "Posteingang\Erledigt\Archiv"
                    Return "Posteingang\Erledigt"
                Case "Gesendete Objekte\Archiv"
                    Return "Gesendete Objekte"
                Case "Faxeingang\Archiv"
                    Return "Faxeingang"
                Case "Faxausgang\Archiv"
                    Return "Faxausgang"
                Case Else
                    Return String.Empty
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "getParentOfArchive", "")
        End Try
        Return String.Empty
    End Function

#End Region

#Region "SenderBox/Antworten an..."
    ''' <summary>
    ''' Returns the stored eReplyTo value, or an empty string for a missing row, NULL or failure.
    ''' </summary>
    Public Shared Function GetReplyTo(email As EmailItem) As String
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT eReplyTo FROM korrespondenz WHERE Nummer = {0};", email.Nummer), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Return table.Rows.Item(0).Item(0)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GetReplyTo", "")
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' The column holds a file name that is looked up in a subfolder of gWAVPfad. The full path is
    ''' returned if the file exists; otherwise a message names the path and an empty string is
    ''' returned.
    ''' </summary>
    Public Shared Function GetFaxPDF(email As EmailItem) As String
        Try
            Dim Info As String = String.Empty
            Dim table = altatecClass.getDataTable(String.Format("SELECT WordPfad_TelefaxNummer FROM korrespondenz WHERE Nummer = {0};", email.Nummer), Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Dim faxId As String = table.Rows.Item(0).Item(0)
                Dim pdfPfad = Path.Combine(gWAVPfad, "Fritz", faxId)
                If altatecClass.FileExists(pdfPfad) Then
                    Return pdfPfad
                Else
                    altatecClass.MsgBox2($"Die Datei '{pdfPfad}' konnte nicht gefunden werden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
                    Return ""
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GetFaxPDF", "")
        End Try

        ' Reached when no row or value exists or an exception occurred; this second message is
        ' then shown instead of the missing-file one.
        altatecClass.MsgBox2("Der Fritz!Fax Viewer wurde nicht gefunden!" & vbCrLf &
                     "Haben Sie Fritzfax installiert?" & vbCrLf &
                     $"Wurde die Datei '{Path.Combine(gWAVPfad, "Nichtloeschen.sff")}' gelöscht?", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)

        Return ""
    End Function

#End Region

#Region "Mailbody"

    Public Shared Function GibAnrede(ansprechpartnerNummer As Long) As String
        Try
            Dim Info As String = String.Empty
            ' Joins Anrede_Brief, Anrede, the title with a trailing space if one is set, and the
            ' surname; with no title this gives "Sehr geehrte Frau <Nachname>". MySQL's CONCAT
            ' returns NULL if any part is NULL, and that case gives an empty string here.
            Dim table = altatecClass.getDataTable(String.Format("SELECT CONCAT(Anrede_Brief, ' ', Anrede, ' ', CASE WHEN Titel IS NOT NULL AND NOT Titel = '' THEN CONCAT(Titel, ' ') ELSE '' END, ansprechpartner.AnsprechpartnerNachname) As Anrede FROM ansprechpartner WHERE Zähler = {0};", ansprechpartnerNummer), Info)
            If table IsNot Nothing AndAlso Not IsDBNull(table.Rows(0).Item("Anrede")) Then Return table.Rows(0).Item("Anrede")
        Catch ex As Exception
            WriteErrLog(ex, "GibAnrede", "")
        End Try
        Return String.Empty
    End Function

    Public Shared Function GibKundenstatus(email As EmailItem) As String
        Try
            Dim Info As String = String.Empty
            ' Only a non-empty Kundenstatus counts; the first such value of the address is
            ' returned.
            Dim table = altatecClass.getDataTable("SELECT Kundenstatus " &
                     "FROM adressen " &
                     "WHERE ALTATECNummer = " & email.ALTATECNummer & " AND " &
                     "kundenstatus IS NOT NULL AND " &
                     "NOT kundenstatus = ''", Info)

            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Return table.Rows.Item(0).Item(0)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibKundenstatus", "")
        End Try
        Return String.Empty
    End Function

    Public Shared Function GibBranche(email As EmailItem) As String
        Try
            Dim Info As String = String.Empty
            ' The column is read under the name brachne, exactly as it stands in the query.
            Dim table = altatecClass.getDataTable("SELECT brachne " &
                                 "FROM adressen " &
                                 "WHERE ALTATECNummer = " & email.ALTATECNummer, Info)
            If table IsNot Nothing AndAlso table.Rows.Count > 0 AndAlso Not IsDBNull(table.Rows.Item(0).Item(0)) Then
                Return table.Rows.Item(0).Item(0)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibBranche", "")
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns True when any POP3 row whose TEMP is the user has a non-zero Gruppennummer2 or
    ''' Gruppennummer4. These are read under the aliases Regel1 and Regel2. Regel2 is checked only
    ''' when Regel1 is not NULL.
    ''' </summary>
    Public Shared Function GetAbwesenheits_Status(username As String) As Boolean
        Try
            Dim Info As String = String.Empty
            Dim table As DataTable = altatecClass.getDataTable($"SELECT Gruppennummer2 As 'Regel1', Gruppennummer4 As 'Regel2' FROM gruppen WHERE gruppe = 'POP3' AND TEMP = '{SqlText(username)}';", Info)
            Dim status = False
            If Not table Is Nothing Then
                For Each row As DataRow In table.Rows
                    If Not IsDBNull(row.Item("Regel1")) Then
                        If Not row.Item("Regel1") = 0 Then
                            status = True
                            Exit For
                        End If
                        If Not row.Item("Regel2") = 0 Then
                            status = True
                            Exit For
                        End If
                    End If
                Next
            End If

            Return status
        Catch ex As Exception
            WriteErrLog(ex, "GetAbwesenheits_Status", "")
        End Try
        Return False
    End Function

    Public Shared Function GibBetreffAenderbarkeit() As Boolean
        Try
            ' Editing is allowed only if the system variable is exactly "true", in lower case; the
            ' default written is "false".
            Return IIf("true".Equals(altatecClass.getSVariable("comcenter_betreff_editierenJN", "Setzt die Aenderbarkeit des Betreffs einer Nachricht im Comcenter.", "false", CType(1, altatecClass.e_altatec_return_type), False, False, "", False)), True, False)
        Catch ex As Exception
            WriteErrLog(ex, "GibBetreffAenderbarkeit", "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Holt sich den Mailbody, welche als HTML-String zurückgegeben wird.
    ''' </summary>
    ''' <param name="email"></param>
    ''' <returns></returns>
    Public Shared Function getMailbody(email As EmailItem) As String
        Try
            Dim body As String = String.Empty
            body += "<p>------- Ursprüngliche Nachricht -------<br>"

            ' For kz "EA", the sender line shows the owning Anwender; for all other rows it shows
            ' the contact name, with eFrom in brackets in both cases.
            If email.kz = "EA" Then
                body += $"Von: {email.Anwender} [{email.eFrom}]" & "<br>"
            Else
                body += $"Von: {email.Ansprechpartner} [{email.eFrom}]" & "<br>"
            End If

            body += $"Gesendet: {Format(email.Uhrzeit, "dd.MM.yyyy HH:mm:ss")}" & "<br>"
            body += $"An:  {email.eTo}" & "<br>"
            body += $"Betreff: {email.Betreff}</p><br>"

            ' The quoted original is the stored HTML, or eText as fallback, with the first style
            ' block cut out.
            body += removeStyle(GibHTMLText(email.Nummer))

            Return body
        Catch ex As Exception
            WriteErrLog(ex, "getMailbody", "")
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Cuts from the first "&lt;style" up to, but not including, the first "&lt;/style". So
    ''' "&lt;html&gt;&lt;style&gt;p{}&lt;/style&gt;&lt;body&gt;" becomes
    ''' "&lt;html&gt;&lt;/style&gt;&lt;body&gt;". Because both indexes must be above 0, a style tag
    ''' at position 0 is left in place.
    ''' </summary>
    Private Shared Function removeStyle(html As String) As String
        Try
            Dim initIndex As Integer = html.IndexOf("<style")
            Dim termIndex As Integer = html.IndexOf("</style")

            If initIndex > 0 And termIndex > 0 Then
                Return html.Substring(0, initIndex) + html.Substring(termIndex, html.Length - termIndex)
            Else
                Return html
            End If
        Catch ex As Exception
            WriteErrLog(ex, "removeStyle", "")
        End Try
        Return String.Empty
    End Function

#End Region

#Region "Faxnummer"

    ''' <summary>
    ''' Stores a fax number in the first empty slot: the contact's Telefax, then P_Telefax, then the
    ''' address's Telefax. If all are filled and the number is not yet in emailzuordnung, a mapping
    ''' row with KZ 'FF' is inserted instead. If both numbers are 0, nothing is done. On Error
    ''' Resume Next skips any failing statement and goes on with the next.
    ''' </summary>
    Public Shared Sub SaveFaxAdr(ALTATECNummer As Long, ASPNummer As Long, Faxnummer As String)
        On Error Resume Next
        Dim Info As String = ""
        If ALTATECNummer = 0 Then
            If ASPNummer = 0 Then Exit Sub
        End If

        Dim SQLString As String = "SELECT Telefax, `P_Telefax` From ansprechpartner WHERE Zähler=" & ASPNummer & ";"
        ' The statements on ansprechpartner, which contain Zähler, go through
        ' DBFelderUmlauteConverter before they run.
        SQLString = DBFelderUmlauteConverter(SQLString)

        Dim table = altatecClass.getDataTable(SQLString, Info)
        ' Nothing for a Boolean is False, so SaveOK starts unset.
        Dim SaveOK As Boolean = Nothing
        If Not table Is Nothing Then
            If table.Rows.Count > 0 Then
                If table.Rows(0)("Telefax").ToString.Trim = "" Then
                    SQLString = String.Format("UPDATE ansprechpartner SET Telefax = '{0}' WHERE Zähler = {1};", SqlText(Faxnummer), ASPNummer)
                    SQLString = DBFelderUmlauteConverter(SQLString)
                    altatecClass.SQLExecute(SQLString)
                    SaveOK = True
                End If
                If Not SaveOK Then
                    If table.Rows(0)("P_Telefax").ToString.Trim = "" Then
                        SQLString = String.Format("UPDATE ansprechpartner SET `P_Telefax` = '{0}' WHERE Zähler = {1};", SqlText(Faxnummer), ASPNummer)
                        SQLString = DBFelderUmlauteConverter(SQLString)
                        altatecClass.SQLExecute(SQLString)
                        SaveOK = True
                    End If
                End If
            End If
        End If
        If Not SaveOK Then
            SQLString = "SELECT Telefax From adressen WHERE ALTATECNummer=" & ALTATECNummer & ";"
            table = altatecClass.getDataTable(SQLString, Info)
            If table IsNot Nothing Then
                If table.Rows.Count > 0 Then
                    If table.Rows(0)("Telefax").ToString.Trim = "" Then
                        SQLString = String.Format("UPDATE adressen SET Telefax = '{0}' WHERE ALTATECNummer = {1}", SqlText(Faxnummer), ALTATECNummer)
                        altatecClass.SQLExecute(SQLString)
                        SaveOK = True
                    End If
                End If
            End If
        End If
        ' And is not short-circuiting, so the emailzuordnung lookup runs even when the number was
        ' already saved.
        If Not SaveOK And Not isAddressReferenced(Faxnummer) Then
            SQLString = "INSERT INTO emailzuordnung (Nummer,ALTATECNummer,`E-Mail`,KZ,ASP,ASPNummer) VALUES ({0},{1},'{2}','{3}','{4}',{5})"
            SQLString = String.Format(SQLString,
                                      altatecClass.getZählerID("emailzuordnung"),
                                      ALTATECNummer, SqlText(Faxnummer), "FF",
                                      SqlText(altatecClass.getASPName(ASPNummer)), ASPNummer)
            altatecClass.SQLExecute(SQLString)
        End If
    End Sub


    ''' <summary>
    ''' True when any emailzuordnung row holds exactly this address; a missing table or no rows
    ''' gives False.
    ''' </summary>
    Private Shared Function isAddressReferenced(address As String) As Boolean
        Dim info = ""
        Dim table As DataTable = altatecClass.getDataTable($"SELECT 1 FROM emailzuordnung WHERE `E-Mail` = '{SqlText(address)}';", info)
        If table Is Nothing OrElse table.Rows.Count = 0 Then Return False
        Return True
    End Function

    Public Shared Function GetFaxnummer(nummer As Long) As String
        Dim info = ""
        Dim table As DataTable = altatecClass.getDataTable($"SELECT cc FROM korrespondenz WHERE Nummer = {nummer};", info)
        ' cc holds the fax number that Fill shows for fax rows. For a NULL value, ToString gives
        ' an empty string.
        If table IsNot Nothing AndAlso table.Rows.Count <> 0 Then Return table.Rows(0)(0).ToString() Else Return ""
    End Function


#End Region

#Region "email adresse"

    ''' <summary>
    ''' Follows the same slot order as SaveFaxAdr, using the E-Mail columns. The slots are tried
    ''' only when the text contains "@", because InStr returns a non-zero position then. Without
    ''' "@", the method goes straight to the mapping insert with KZ 'EE', if the address is not yet
    ''' referenced.
    ''' </summary>
    Public Shared Sub SaveEmailAdr(ALTATECNummer As Long, ASPNummer As Long, EMailAdresse As String)
        On Error Resume Next
        Dim Info As String = ""
        If ALTATECNummer = 0 Then
            If ASPNummer = 0 Then Exit Sub
        End If
        Dim SQLString As String = ""

        Dim SaveOK As Boolean = Nothing
        If InStr(1, EMailAdresse, "@") Then
            SQLString = "SELECT ansprechpartner.`E-Mail`, ansprechpartner.`P_E-Mail` From ansprechpartner WHERE Zähler=" & ASPNummer & ";"
            SQLString = DBFelderUmlauteConverter(SQLString)
            Dim table = altatecClass.getDataTable(SQLString, Info)
            If Not table Is Nothing Then
                If table.Rows.Count > 0 Then
                    If table.Rows(0)("E-Mail").ToString.Trim = "" Then
                        SQLString = String.Format("UPDATE ansprechpartner SET `E-Mail` = '{0}' WHERE Zähler = {1};", SqlText(EMailAdresse), ASPNummer)
                        SQLString = DBFelderUmlauteConverter(SQLString)
                        altatecClass.SQLExecute(SQLString)
                        SaveOK = True
                    End If
                    If Not SaveOK Then
                        If table.Rows(0)("P_E-Mail").ToString.Trim = "" Then
                            SQLString = String.Format("UPDATE ansprechpartner SET `P_E-Mail` = '{0}' WHERE Zähler = {1};", SqlText(EMailAdresse), ASPNummer)
                            SQLString = DBFelderUmlauteConverter(SQLString)
                            altatecClass.SQLExecute(SQLString)
                            SaveOK = True
                        End If
                    End If
                End If
            End If
            If Not SaveOK Then
                SQLString = "SELECT `E-Mail` From adressen WHERE ALTATECNummer=" & ALTATECNummer & ";"
                SQLString = DBFelderUmlauteConverter(SQLString)
                table = altatecClass.getDataTable(SQLString, Info)
                If Not table Is Nothing Then
                    If table.Rows.Count > 0 Then
                        If table.Rows(0)("E-Mail").ToString.Trim = "" Then
                            SQLString = String.Format("UPDATE adressen SET `E-Mail` = '{0}' WHERE ALTATECNummer = {1};", SqlText(EMailAdresse), ALTATECNummer)
                            SQLString = DBFelderUmlauteConverter(SQLString)
                            altatecClass.SQLExecute(SQLString)
                            SaveOK = True
                        End If
                    End If
                End If
            End If
        End If
        If Not SaveOK And Not isAddressReferenced(EMailAdresse) Then
            SQLString = "INSERT INTO emailzuordnung (Nummer,ALTATECNummer,`E-Mail`,KZ,ASP,ASPNummer) VALUES ({0},{1},'{2}','{3}','{4}',{5})"
            SQLString = String.Format(SQLString, altatecClass.getZählerID("emailzuordnung"), ALTATECNummer, SqlText(EMailAdresse), "EE", SqlText(altatecClass.getASPName(ASPNummer)), ASPNummer)
            altatecClass.SQLExecute(SQLString)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds the reply-all recipient list. It normalises separators, appends the Cc list, replaces
    ''' each pop3 row's TEMP text by its URL, removes the current user's own pop3 URLs, and rebuilds
    ''' a "; "-separated list. For sAdress "A, B", sCc "C" and own URL "B", the result is "A; C".
    ''' </summary>
    Public Shared Function getToAlleAntworten(sAdress As String, sCc As String) As String
        Try
            Dim sInfo As String = String.Empty

            Dim aList() As String
            Dim sSQL As String = ""
            Dim tabelle As DataTable
            Dim row As DataRow
            Dim i As Integer

            Dim sHelp As String = String.Empty

            Dim sEmpfaenger As String = String.Empty

            ' Ensures a trailing ";" so the Cc text is appended after a separator; an empty
            ' sAdress becomes ";".
            If Right(sAdress, 1) <> ";" Then
                sAdress &= ";"
            End If

            If Not String.IsNullOrEmpty(sAdress) Then
                '' schaut, ob alle Empfänger mit eine Komma getrennt wurden,
                '' wenn ja, wird das Komma in ein Strichpunkt ersetzt
                sEmpfaenger = Trim(Replace(sAdress, ",", ";"))
            End If

            If Not String.IsNullOrEmpty(sCc) Then '' gucken, ob es eine CC-Kontakt gibt, wenn ja ...
                ''schaut, ob alle CC-Empfänger mit eine Komma getrennt wurden,
                '' wenn ja, wird das Komma in ein Strichpunkt ersetzt
                ''die CC-Kontakt wird in ein CC-String rein gefügt
                sEmpfaenger += Trim(Replace(sCc, ",", ";"))
            End If

            tabelle = altatecClass.getDataTable("SELECT URL, TEMP From gruppen WHERE Gruppe='pop3';", sInfo)
            'alle Konten Dererer eigenen nicht löschen bzw. durch "" ersetzen

            'alle pop3-Konten holen
            For Each row In tabelle.Rows
                ' Every pop3 row's TEMP text is replaced by its URL text across the whole list,
                ' before the user's own URLs are removed.
                sEmpfaenger = Replace(sEmpfaenger, row("TEMP").ToString, row("URL").ToString)
            Next

            tabelle = Nothing

            tabelle = altatecClass.getDataTable("SELECT URL From gruppen WHERE Gruppe='pop3' And TEMP='" & SqlText(Username) & "';", sInfo) 'aktueller Rechner-User

            ' Removing the user's own addresses leaves empty gaps such as "A; ;C", which the split
            ' below drops.
            For Each row In tabelle.Rows
                sEmpfaenger = Replace(sEmpfaenger, row("URL").ToString, "")
            Next

            tabelle = Nothing

            If InStr(sEmpfaenger, ";") <> 0 Then 'gibt es einen strichpunkt, dann suche nach weiteren und lösche sie
                ' Each non-empty trimmed part is re-added with "; ", so "A; ;C" becomes "A; C; ".
                ' Starting from Nothing works because appending to Nothing yields the string.
                aList = Split(sEmpfaenger, ";")
                sEmpfaenger = Nothing
                For i = 0 To UBound(aList)
                    sHelp = Trim(aList(i))
                    If Not String.IsNullOrEmpty(sHelp) Then '' nicht wenn eine gelöschte Email-Adresse leer ist
                        sEmpfaenger += sHelp & "; "
                    End If
                Next i
            End If

            ' Single quotes are removed entirely, together with the spaced pair "' '".
            sEmpfaenger = Replace(sEmpfaenger, "' '", "")
            sEmpfaenger = Replace(sEmpfaenger, "'", "")

            ''die überflüssige strichpunkte löschen bzw. durch "" ersetzen
            sEmpfaenger = Trim(sEmpfaenger)
            ' Up to two leading and two trailing semicolons are removed, trimming spaces between
            ' the steps, so "A; C; " ends as "A; C".
            If Left(sEmpfaenger, 1) = ";" Then
                sEmpfaenger = Right(sEmpfaenger, Len(sEmpfaenger) - 1)
            End If
            sEmpfaenger = Trim(sEmpfaenger)

            If Left(sEmpfaenger, 1) = ";" Then
                sEmpfaenger = Right(sEmpfaenger, Len(sEmpfaenger) - 1)
            End If
            sEmpfaenger = Trim(sEmpfaenger)

            If Right(sEmpfaenger, 1) = ";" Then
                sEmpfaenger = Left(sEmpfaenger, Len(sEmpfaenger) - 1)
            End If
            sEmpfaenger = Trim(sEmpfaenger)

            If Right(sEmpfaenger, 1) = ";" Then
                sEmpfaenger = Left(sEmpfaenger, Len(sEmpfaenger) - 1)
            End If
            sEmpfaenger = Trim(sEmpfaenger)

            sEmpfaenger = Replace(sEmpfaenger, "'", "")

            ''strichpunkt: trimmen
            sEmpfaenger = Trim(sEmpfaenger)


            sSQL = Nothing

            Return sEmpfaenger
        Catch ex As Exception
            WriteErrLog(ex, "getToAlleAntworten", "")
        End Try

        Return String.Empty

    End Function

#End Region

End Class
