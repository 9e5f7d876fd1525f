' Searches addresses or contact persons and returns the chosen one to the caller through public
' properties. The user fills direct number fields, contact name fields or free text fields.
' composeSQLQuery turns the first usable group into a SQL select, and Select_Click loads the rows
' into the grid through the dispatcher. Confirming a row copies its data into the properties. If
' contact selection is enabled, AnsprechpartnerAuswahlFenster then opens. composeSQLQuery sets
' isAddressSearch and the combo box sets suchOption; every reader of the grid depends on
' isAddressSearch, and buildWhereStatement depends on suchOption. The registry keeps the window
' position, column order, last jump field and search option between sessions. Option Compare Text
' makes string "=" and Select Case comparisons ignore case, but not String.Equals calls.
Option Compare Text

Imports brinoFen.AnsprechpartnerAuswahlFenster
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Partial Public Class AdressSuchMaske
    ''' <summary>
    ''' One Int16 property per column of the address result, in the same order as the columns in
    ''' baseSqlString.
    ''' </summary>
    Private Class TabellenOrdnung
        Public Property AltatecNummer As Int16
        Public Property FB1 As Int16
        Public Property FB2 As Int16
        Public Property Strasse As Int16
        Public Property PLZ As Int16
        Public Property Ort As Int16
        Public Property Land As Int16
        Public Property Branche As Int16
        Public Property Kontakt As Int16
        Public Property Kundennummer As Int16
        Public Property Lieferantennummer As Int16
        Public Property Matchcode As Int16
        Public Property Telefon As Int16
        Public Property Telefax As Int16
        Public Property AdressGruppe As Int16
        Public Property Vertreter As Int16
    End Class
    ''' <summary>
    ''' The order matches the combo box indexes 0 to 3 mapped in comboSuchoptionen_SelectionChanged.
    ''' buildWhereStatement turns each option into a LIKE pattern or an exact comparison.
    ''' </summary>
    Private Enum Suchoptionen
        StartsWith
        Contains
        EndsWith
        Equals
    End Enum
    ''' <summary>
    ''' Registry key names: the first is handed to WindowHelper for the window position, the second
    ''' holds the column order written by TabellenLayoutSpeichern.
    ''' </summary>
    Private Const FENSTER_REG_KEY As String = "TPAdressFensterWindowState"
    Private Const TABELLE_REG_KEY As String = "ASMTabellenLayout"
    ''' <summary>
    ''' Result properties are filled by LoadDataOnClick, AddressSelected_Click and the contact
    ''' dialog, and the caller reads them after this window closes.
    ''' </summary>
    Public Property ASPNummer As Int64
    ''' <summary>
    ''' Stays -1 until a row is confirmed, so a caller can compare against it to tell whether any
    ''' address was taken.
    ''' </summary>
    Public Property ALTATECNummer As Int64 = -1
    Public Property AnsprechpartnerName As String
    Public Property Ort As String
    Public Property Telefon As String
    Public Property Firmenbezeichnung As String
    Public Property Strasse As String
    Public Property Land As String
    Public Property PLZ As String
    Public Property Email As String
    Public Property Bild As System.Windows.Media.Imaging.BitmapImage
    ''' <summary>
    ''' Column index used by tabelle_KeyUp for horizontal jumps. tabelle_SelectionChanged resets it
    ''' to 0.
    ''' </summary>
    Dim selectedColumn As Int32 = 0
    ''' <summary>
    ''' True when the grid holds AdressEintrag rows and False when it holds ASPEintrag2 rows. Every
    ''' cast of SelectedItem branches on this value, so it must match the last loaded result.
    ''' </summary>
    Dim isAddressSearch As Boolean
    Private winHelp As WindowHelper
    Private farben As New AltatecFarben
    Dim s As String
    ''' <summary>
    ''' Contains applies until the combo box raises SelectionChanged.
    ''' </summary>
    Private suchOption As Suchoptionen = Suchoptionen.Contains
    ''' <summary>
    ''' Defaults to True and only AddressSelected_Click sets it to False, so closing the window any
    ''' other way reports a cancel.
    ''' </summary>
    Public Property Abgebrochen As Boolean = True
    ''' <summary>
    ''' Selects 16 columns whose order AdressTabelleAuslesen reads by position 0 to 15, so the
    ''' column order here and the mapping there must change together. The aliases come from
    ''' resources, and from kontakt onward a ":" is appended inside the quoted alias. The trailing
    ''' space after "adressen" lets composeSQLQuery append "WHERE ..." directly.
    ''' </summary>
    Private baseSqlString As Object = "select emisnummer '" & My.Resources.AdressSuchMaske.sqlALTATECNummer &
             "', fb1 '" & My.Resources.AdressSuchMaske.sqlFB1 &
             "', fb2 '" & My.Resources.AdressSuchMaske.sqlFB2 &
             "', strasse '" & My.Resources.AdressSuchMaske.sqlStrasse &
             "', plz '" & My.Resources.AdressSuchMaske.sqlPLZ &
             "', ort '" & My.Resources.AdressSuchMaske.sqlOrt &
             "',land '" & My.Resources.AdressSuchMaske.sqlLand &
             "', brachne '" & My.Resources.AdressSuchMaske.sqlBrachne &
             "', kontakt '" & My.Resources.AdressSuchMaske.sqlKontakt & ":" &
             "', kundennummer '" & My.Resources.AdressSuchMaske.sqlKundennummer & ":" &
             "', lieferantennummer '" & My.Resources.AdressSuchMaske.sqlLieferantennummer & ":" &
             "', matchcode '" & My.Resources.AdressSuchMaske.sqlMatchcode & ":" &
             "', telefon '" & My.Resources.AdressSuchMaske.sqlTelefon & ":" &
             "', telefax '" & My.Resources.AdressSuchMaske.sqlTelefax & ":" &
             "',adressgruppe '" & My.Resources.AdressSuchMaske.sqlAdressgruppe & ":" &
             "', vertreter '" & My.Resources.AdressSuchMaske.sqlVertreter & ":' " &
             "from adressen "
    Dim tools As New ImageHelper
    ''' <summary>
    ''' Shared by all instances. When True, confirming a row opens the contact person dialog; when
    ''' False, the window closes at once with ASPNummer 0.
    ''' </summary>
    Public Shared mASPAuswahlJN As Boolean = True

    ''' <summary>
    ''' The constructor parameters are not read in this body. WindowHelper is created before
    ''' InitializeComponent, while the grid setup and layout restore need the controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New(Optional ByVal altatecNr As Integer = 0, Optional ByVal aspName As String = "", Optional ByVal ortP As String = "", Optional ByVal tel As String = "", Optional ByVal firmBez As String = "")
        winHelp = New WindowHelper(Me, FENSTER_REG_KEY)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ASPNummer = 0
        Me.Firmenlogo.Source = New ImageConverter().Convert(Nothing, Nothing, "company.png", Nothing)
        ' A custom keyboard provider replaces the grid's default key handling. The extra KeyDown
        ' handler sends Return to AddressSelected_Click.
        Me.tabelle.KeyboardCommandProvider() = New MyGridViewKeyboardProvider(Me.tabelle)
        AddHandler Me.tabelle.KeyDown, AddressOf tabelle_KeyDown
        ' Applies the stored column order. This only takes effect if the stored string has the
        ' expected number of parts.
        Me.TabellenLayoutWiederherstellen()
        ' Any error while wiring the select-all focus handlers is swallowed, so the window still
        ' opens without that behaviour.
        Try

            InitGotFocusHandler(Me.DirektGrid)
            InitGotFocusHandler(Me.DiffGrid)
            InitGotFocusHandler(Me.AspGrid)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Restores the window position, then focuses the field stored by the jump menu, then loads the
    ''' stored search option index that comboSuchoptionen_Loaded applies.
    ''' </summary>
    Private Sub AddressSuchFenster_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.Icon = New ImageConverter().Convert("altatec_net_transparent.ico")
        winHelp.FensterWiederherstellen(False, False)
        focusTextBox()
        Try
            ' The "-1" default marks a missing registry value. In that case "0" is written and
            ' read back, so the first start selects the first search option.
            sSuchparameter = altatecClass.getREG("ADRSuchen_SuchparameterIndex", "-1")
            If sSuchparameter = "-1" Then
                altatecClass.WriteReg("ADRSuchen_SuchparameterIndex", "0")
                sSuchparameter = altatecClass.getREG("ADRSuchen_SuchparameterIndex", "0")
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Only direct children whose type is exactly TextBox get the handler, because of the GetType
    ''' comparison. Subclasses and nested boxes are skipped.
    ''' </summary>
    Private Sub InitGotFocusHandler(ByRef gridObject As Grid)

        For Each obj In gridObject.Children
            If obj.GetType() Is GetType(TextBox) Then
                Try
                    AddHandler DirectCast(obj, TextBox).GotFocus, AddressOf OnTextGotFocus
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the whole text when a box gets focus, so typing replaces the old search term.
    ''' </summary>
    Private Sub OnTextGotFocus(sender As Object, e As RoutedEventArgs)
        If sender IsNot Nothing = True Then
            If sender.GetType() Is GetType(TextBox) Then
                Try
                    ' SelectAll is queued at Input priority instead of being called directly, so
                    ' it runs after the current focus event has finished processing.
                    DirectCast(e.OriginalSource, TextBox).Dispatcher.BeginInvoke(Sub() DirectCast(e.OriginalSource, TextBox).SelectAll(), System.Windows.Threading.DispatcherPriority.Input)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the three direct number fields and the postcode field.
    ''' </summary>
    Private Sub NumericBoxes_Loaded()

        Me.DSAltatecNrTB.Text = ""
        Me.DSKundenNrTB.Text = ""
        Me.DSLieferNrTB.Text = ""
        Me.DIFFplzTB.Text = ""
    End Sub

    ''' <summary>
    ''' Matches the clicked menu header against the resource texts, which is case-insensitive under
    ''' Option Compare Text. It focuses the matching field and stores a code from 1 to 10 under
    ''' ASMjmpld. focusTextBox reads the same codes on the next load, so both lists must keep the
    ''' same numbering.
    ''' </summary>
    Private Sub SprungMenuItem_Clicked(sender As Object, e As RoutedEventArgs)
        Select Case DirectCast(sender, Telerik.Windows.Controls.RadMenuItem).Header
            Case My.Resources.AdressSuchMaske.itmFirma
                Me.DIFFfirm1TB.Focus()
                WriteReg("ASMjmpld", "1")
            Case My.Resources.AdressSuchMaske.itmOrt
                Me.DIFFortTB.Focus()
                WriteReg("ASMjmpld", "2")
            Case My.Resources.AdressSuchMaske.itmStrasse
                Me.DIFFstrasseTB.Focus()
                WriteReg("ASMjmpld", "3")
            Case My.Resources.AdressSuchMaske.itmPLZ
                Me.DIFFplzTB.Focus()
                WriteReg("ASMjmpld", "4")

            Case My.Resources.AdressSuchMaske.itmMatchcode
                Me.DIFFmatchcodeTB.Focus()
                WriteReg("ASMjmpld", "5")
            Case My.Resources.AdressSuchMaske.itmEmisnummer
                Me.DSAltatecNrTB.Focus()
                WriteReg("ASMjmpld", "6")

            Case My.Resources.AdressSuchMaske.itmBranche
                Me.DIFFbrancheTB.Focus()
                WriteReg("ASMjmpld", "7")
            Case My.Resources.AdressSuchMaske.itmAnsprechpartner
                Me.ASPnachnameTB.Focus()
                WriteReg("ASMjmpld", "8")
            Case My.Resources.AdressSuchMaske.itmKundennummer
                Me.DSKundenNrTB.Focus()
                WriteReg("ASMjmpld", "9")
            Case My.Resources.AdressSuchMaske.itmLieferantennummer
                Me.DSLieferNrTB.Focus()
                WriteReg("ASMjmpld", "10")
        End Select
    End Sub
    ''' <summary>
    ''' Closes with Abgebrochen explicitly reset to True, even if an earlier confirmation had set it
    ''' to False.
    ''' </summary>
    Private Sub Abbruch_Click()
        Me.Abgebrochen = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Confirms the selected row. Without a selection only a message appears. Otherwise the search
    ''' option is saved and the summary texts are filled. The row data is copied out, and depending
    ''' on mASPAuswahlJN either the contact dialog opens or the window closes.
    ''' </summary>
    Private Sub AddressSelected_Click()
        If Me.tabelle.SelectedItem Is Nothing Then
            MsgBox2(My.Resources.AdressSuchMaske.MsgAdresse, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            Exit Sub
        End If
        ' Saves the current combo index so the next window opens with the same search option.
        WriteReg("ADRSuchen_SuchparameterIndex", Me.comboSuchoptionen.SelectedIndex.ToString)
        Try
            Call LoadDataOnClick()

            Dim firma As String
            ' Branches on the runtime type of the row rather than on isAddressSearch. Both row
            ' types expose FB1, ALTATECNummer, Strasse, Land and PLZ.
            If TypeOf Me.tabelle.SelectedItem Is AdressEintrag Then
                Dim tmp As AdressEintrag = DirectCast(Me.tabelle.SelectedItem, AdressEintrag)
                firma = tmp.FB1
                ALTATECNummer = tmp.ALTATECNummer
                Strasse = tmp.Strasse
                Land = tmp.Land
                PLZ = tmp.PLZ
            Else
                Dim tmp As ASPEintrag2 = DirectCast(Me.tabelle.SelectedItem, ASPEintrag2)
                firma = DirectCast(Me.tabelle.SelectedItem, ASPEintrag2).FB1
                ALTATECNummer = tmp.ALTATECNummer
                Strasse = tmp.Strasse
                Land = tmp.Land
                PLZ = tmp.PLZ
            End If
            ' Abgebrochen becomes False only for a row with a positive ALTATEC number. Otherwise it
            ' keeps its default of True.
            If ALTATECNummer > 0 Then
                Me.Abgebrochen = False
                If mASPAuswahlJN Then
                    Dim AnsprName As String = ""
                    ' In a contact search the chosen person's name is passed to the dialog, so it
                    ' can preselect that person. In an address search an empty name is passed.
                    If Not isAddressSearch Then
                        AnsprName = DirectCast(Me.tabelle.SelectedItem, ASPEintrag2).Vorname + " " + DirectCast(Me.tabelle.SelectedItem, ASPEintrag2).Nachname
                    End If
                    ' The contact dialog runs modally under this window's owner. Afterwards its
                    ' ASPNummer, Telefon and Email replace the values set here, including the
                    ' Telefon set by LoadDataOnClick.
                    Dim ansprFenster As New AnsprechpartnerAuswahlFenster(ALTATECNummer, Me, firma, AnsprName)
                    ansprFenster.Owner = Me.Owner
                    ansprFenster.ShowDialog()
                    ASPNummer = ansprFenster.ASPNummer
                    Telefon = ansprFenster.Telefon
                    Email = ansprFenster.Email
                Else
                    ' Without contact selection the result has no contact person, and the window
                    ' closes with Abgebrochen already False.
                    ASPNummer = 0
                    Me.Close()
                    Exit Sub
                End If
            Else
                MsgBox2(My.Resources.AdressSuchMaske.MsgAdresse, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            End If
        Catch ex As Exception
            ' Exceptions are written to the error log and no message is shown, so the properties
            ' may be partly filled.
            WriteErrLog(ex, "AddressSelected_Click", "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the summary texts from the selected row. For example, PLZ "12345", Ort "Berlin" and
    ''' Strasse "Hauptstr. 1" give Ort = "12345 Berlin, Hauptstr. 1". In a contact search
    ''' Firmenbezeichnung holds the person's first and last name rather than the company.
    ''' </summary>
    Private Sub LoadDataOnClick()
        If Me.tabelle.SelectedItem IsNot Nothing = True Then
            If isAddressSearch Then
                Dim eintrag As AdressEintrag = DirectCast(Me.tabelle.SelectedItem, AdressEintrag)
                Me.Ort = eintrag.PLZ + " " + eintrag.Ort + ", " + eintrag.Strasse
                Me.Telefon = eintrag.Telefon
                Me.Firmenbezeichnung = eintrag.FB1 + " " + eintrag.FB2
            Else
                Dim eintrag As ASPEintrag2 = DirectCast(Me.tabelle.SelectedItem, ASPEintrag2)
                Me.Ort = eintrag.PLZ + " " + eintrag.Ort + ", " + eintrag.Strasse
                Me.Telefon = eintrag.Telefon
                Me.Firmenbezeichnung = eintrag.Vorname + " " + eintrag.Nachname
                Me.AnsprechpartnerName = eintrag.Vorname + " " + eintrag.Nachname
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the three direct number fields with IsNumeric. On the first failure it clears and
    ''' focuses that field and stops, so no query runs.
    ''' </summary>
    Private Sub Select_Click()
        Dim sqlQuery As String
        If DSAltatecNrTB.Text.Trim <> "" Then
            If Not IsNumeric(Me.DSAltatecNrTB.Text) Then
                MsgBox2("ALTATECNummer muß nummerisch sein!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                Me.DSAltatecNrTB.Text = ""
                Me.DSAltatecNrTB.Focus()
                Exit Sub
            End If
        End If
        If DSKundenNrTB.Text.Trim <> "" Then
            If Not IsNumeric(Me.DSKundenNrTB.Text) Then
                MsgBox2("Kundennummer muß nummerisch sein!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                Me.DSKundenNrTB.Text = ""
                Me.DSKundenNrTB.Focus()
                Exit Sub
            End If
        End If
        If DSLieferNrTB.Text.Trim <> "" Then
            If Not IsNumeric(Me.DSLieferNrTB.Text) Then
                MsgBox2("Lieferantennummer muß nummerisch sein!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                Me.DSLieferNrTB.Text = ""
                Me.DSLieferNrTB.Focus()
                Exit Sub
            End If
        End If
        ' The sort by fb1 is appended to both query forms that composeSQLQuery can return.
        sqlQuery = composeSQLQuery(baseSqlString) & " ORDER BY fb1"
        Dim workerThread As System.Threading.Thread
        ' The worker thread only calls Dispatcher.Invoke, so AdressTabelleAuslesen, with its
        ' database read and label update, runs on the UI thread at Background priority. Any
        ' exception is swallowed and the grid keeps its previous rows.
        workerThread = New System.Threading.Thread(Sub()
                                                       Try
                                                           Me.Dispatcher.Invoke(Sub() Me.tabelle.ItemsSource = AdressTabelleAuslesen(sqlQuery), System.Windows.Threading.DispatcherPriority.Background)
                                                       Catch ex As Exception
                                                       End Try
                                                   End Sub)
        If sqlQuery IsNot Nothing Then
            workerThread.Start()
        End If

        ' Focus moves to the grid right away, before the queued load has filled it.
        Me.tabelle.Focus()
    End Sub

    ''' <summary>
    ''' Shows the information message first and stores the window parameters after it is dismissed.
    ''' </summary>
    Private Sub FensterPositionSpeichern_Click()
        MsgBox2(My.Resources.AdressSuchMaske.MsgFensterposition, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
        winHelp.SpeichereFensterParameter()
    End Sub
    ''' <summary>
    ''' Only the first filled field is used, in this order: ALTATEC number, customer number, supplier
    ''' number, contact name, then the diffuse fields. Any other direct fields are ignored.
    ''' isAddressSearch decides which row type AdressTabelleAuslesen builds, and which casts
    ''' SelectionChanged, LoadDataOnClick and AddressSelected_Click use. It must therefore be set
    ''' here before the table is read.
    ''' </summary>
    Private Function composeSQLQuery(ByVal sqlBase As String) As String
        ' Defaults to an address search. Only the contact name branch below switches to False.
        isAddressSearch = True
        ' The direct number texts are passed untrimmed and without quotes, so buildWhereStatement
        ' emits an exact comparison. For example, "42" gives "WHERE ALTATECNummer = 42".
        If Not "".Equals(DSAltatecNrTB.Text) Then
            Return baseSqlString & "WHERE " & buildWhereStatement("ALTATECNummer", DSAltatecNrTB.Text)
        ElseIf Not "".Equals(DSKundenNrTB.Text) Then
            Return baseSqlString & "WHERE " & buildWhereStatement("Kundennummer", DSKundenNrTB.Text)
        ElseIf Not "".Equals(DSLieferNrTB.Text) Then
            Return baseSqlString & "WHERE " & buildWhereStatement("Lieferantennummer", DSLieferNrTB.Text)
        ElseIf Not String.IsNullOrEmpty(ASPnachnameTB.Text + ASPvornameTB.Text) Then
            'suche bei vorhandenem Ansprechpartnerdatum
            isAddressSearch = False
            ' Selects 13 columns in the order AdressTabelleAuslesen maps onto ASPEintrag2. Index
            ' 11 is the converted "Zähler" column, which becomes ASPNummer, and index 12 is the
            ' contact's telefon. The text ends with "WHERE " for the conditions that follow.
            Dim sqlAns As String = "select ansprechpartner.emisnummer As '" & My.Resources.AdressSuchMaske.sqlALTATECNummer & "', adressen.fb1 '" & My.Resources.AdressSuchMaske.sqlFB1 &
                "', ansprechpartner.ansprechpartnerNachname '" & My.Resources.AdressSuchMaske.sqlNachname &
                "', ansprechpartner.AnsprechpartnerVorname '" & My.Resources.AdressSuchMaske.sqlVorname &
                "', adressen.plz '" & My.Resources.AdressSuchMaske.sqlPLZ &
                "', adressen.ort '" & My.Resources.AdressSuchMaske.sqlOrt &
                "', adressen.land '" & My.Resources.AdressSuchMaske.sqlLand &
                "', adressen.MatchCode '" & My.Resources.AdressSuchMaske.sqlMatchcode &
                "', adressen.Strasse '" & My.Resources.AdressSuchMaske.sqlStrasse &
                "', adressen.Adressgruppe '" & My.Resources.AdressSuchMaske.sqlAdressgruppe &
                "', adressen.Vertreter '" & My.Resources.AdressSuchMaske.sqlVertreter &
                ":', " + AltatecClass.DBFelderUmlauteConverter("Zähler") + ", ansprechpartner.telefon " +
              "from ansprechpartner join adressen on ansprechpartner.emisnummer = adressen.emisnummer WHERE "

            ' Both sides of each comparison are lowercased and trimmed. The typed value is wrapped
            ' in quotes so buildWhereStatement treats it as text and applies the search option.
            ' For example, last name " Meier " with Contains gives
            ' "TRIM(LOWER(ansprechPartnerNachname)) LIKE '%meier%'".
            Dim lstSqlConditions As New List(Of String)
            If Not String.IsNullOrWhiteSpace(Me.ASPvornameTB.Text) Then
                lstSqlConditions.Add(buildWhereStatement("Trim(LOWER(ansprechpartnerVorname))", "'" & Me.ASPvornameTB.Text.ToLower.Trim.Replace("'", "''") & "'"))
            End If
            If Not String.IsNullOrWhiteSpace(Me.ASPnachnameTB.Text) Then
                lstSqlConditions.Add(buildWhereStatement("TRIM(LOWER(ansprechPartnerNachname))", "'" & Me.ASPnachnameTB.Text.ToLower.Trim.Replace("'", "''") & "'"))
            End If
            sqlAns = sqlAns + String.Join(" AND ", lstSqlConditions)
            ' Free text conditions are joined with a leading AND. If none are filled, buildDiffus
            ' appends "true" after the dangling AND, giving "... LIKE '%meier%' AND true".
            sqlAns = buildDiffus(sqlAns, True)
            Return sqlAns

        Else
            ' "WHERE " is 6 characters. If buildDiffus adds nothing, the length stays 6 and the
            ' bare base query returns every address.
            Dim queryString1 As String = "WHERE "
            queryString1 = buildDiffus(queryString1)
            If queryString1.Length > 6 Then
                Return baseSqlString & queryString1
            Else
                Return baseSqlString
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends one condition per non-empty free text field in a fixed order, starting with
    ''' Matchcode. A length over 6 means something follows "WHERE ", so an " AND " separator is
    ''' needed before the next condition. prefixAnd adds that separator up front when the text
    ''' already holds name conditions.
    ''' </summary>
    Private Function buildDiffus(ByVal diffStr As String, Optional ByVal prefixAnd As Boolean = False) As String
        If prefixAnd And Not diffStr.Trim.EndsWith("AND") Then
            diffStr = diffStr + " AND "
        End If
        If Not "".Equals(DIFFmatchcodeTB.Text) Then
            diffStr = diffStr & buildWhereStatement("Matchcode", "'" & DIFFmatchcodeTB.Text.Replace("'", "''") & "'")
        End If
        If Not "".Equals(DIFFfirm1TB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("fb1", "'" & DIFFfirm1TB.Text.Replace("'", "''") & "'")
        End If
        If Not "".Equals(DiffLandTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("land", "'" & DiffLandTB.Text.Replace("'", "''") & "'")
        End If
        If Not "".Equals(DIFFplzTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            ' The postcode keeps only its digits and stays unquoted, so it is always an exact
            ' comparison whatever the search option is. For example, "D-12345" gives "plz =
            ' 12345".
            diffStr = diffStr & buildWhereStatement("plz", New String(DIFFplzTB.Text.Where(Function(c) Char.IsDigit(c)).ToArray()))
        End If
        If Not "".Equals(DIFFortTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("ort", "'" & DIFFortTB.Text.Replace("'", "''") & "'")
        End If
        If Not "".Equals(DIFFstrasseTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("strasse", "'" & DIFFstrasseTB.Text.Replace("'", "''") & "'")
        End If
        If Not "".Equals(DIFFbemerkTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("bemerkung", "'" & DIFFbemerkTB.Text.Replace("'", "''") & "'")
        End If

        If Not "".Equals(DIFFbrancheTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("brachne", "'" & DIFFbrancheTB.Text.Replace("'", "''") & "'")
        End If
        If Not "".Equals(DIFFAdressGruppeTB.Text) Then
            If diffStr.Count > 6 And Not diffStr.Trim.EndsWith("AND") Then
                diffStr = diffStr + " AND "
            End If
            diffStr = diffStr & buildWhereStatement("adressgruppe", "'" & DIFFAdressGruppeTB.Text.Replace("'", "''") & "'")
        End If
        ' A trailing AND can only remain when prefixAnd added it and no free text field was
        ' filled. Appending "true" keeps the clause valid.
        If diffStr.Trim.EndsWith("AND") Then
            diffStr = diffStr + "true"
        End If
        Return diffStr
    End Function

    ''' <summary>
    ''' Values without a leading quote become "column = value". For quoted values, all quotes are
    ''' removed and backslashes doubled, and the result is wrapped in % according to suchOption. For
    ''' example, StartsWith with "'Mül'" gives "fb1 LIKE 'Mül%'". With Equals, the value keeps its
    ''' quotes and gets only the backslash doubling.
    ''' </summary>
    Private Function buildWhereStatement(ByVal column As String, ByVal value As String)
        If Not value.StartsWith("'") Then
            Return (column & " = " & value)
        End If
        Dim tmp = value.Replace("'", "").Replace("\", "\\")
        Select Case suchOption
            Case Suchoptionen.StartsWith
                tmp = "'" & tmp & "%'"
            Case Suchoptionen.Contains
                tmp = "'%" & tmp & "%'"
            Case Suchoptionen.EndsWith
                tmp = "'%" & tmp & "'"
            Case Suchoptionen.Equals
                Return column & " = " & value.Replace("\", "\\")
        End Select
        Return column & " LIKE " & tmp
    End Function

    ''' <summary>
    ''' Shows a picture for the selected row, named after the database, the kind of entry and its
    ''' number. The cast depends on isAddressSearch, so this handler needs the flag to match the
    ''' grid's rows.
    ''' </summary>
    Private Sub tabelle_SelectionChanged(sender As Object, e As Telerik.Windows.Controls.SelectionChangeEventArgs) Handles tabelle.SelectionChanged
        selectedColumn = 0
        If Me.tabelle.SelectedItem IsNot Nothing Then
            If isAddressSearch Then
                Dim adrNummer As Integer = DirectCast(Me.tabelle.SelectedItem, AdressEintrag).ALTATECNummer
                ' Example: database "altatec" and number 42 give "altatec_Adressen42.jpg" under
                ' BilderPfad. If there is no number or no file, the generic company picture is
                ' shown.
                Dim picPath As String = System.IO.Path.Combine(AltatecClass.BilderPfad, AltatecClass.DB_Datenbank & "_Adressen" & adrNummer & ".jpg")
                ' VB's "And" does not short-circuit, so FileExists is also called when the number
                ' is 0.
                If adrNummer > 0 And AltatecClass.FileExists(picPath) Then
                    Me.Firmenlogo.Source = New BitmapImage(New Uri(picPath))
                Else
                    Me.Firmenlogo.Source = New ImageConverter().Convert("company.png")
                End If
            Else
                Dim ansprNummer As Integer = DirectCast(Me.tabelle.SelectedItem, ASPEintrag2).ASPNummer
                Dim picPath As String = System.IO.Path.Combine(AltatecClass.BilderPfad, AltatecClass.DB_Datenbank & "_Ansprechpartner" & ansprNummer & ".jpg")
                If ansprNummer > 0 And AltatecClass.FileExists(picPath) Then
                    Me.Firmenlogo.Source = New BitmapImage(New Uri(picPath))
                Else
                    ' Contacts without their own picture fall back to getASPPic with the company's
                    ' ALTATEC number.
                    Me.Firmenlogo.Source = tools.getASPPic(ansprNummer, 10, CLng(DirectCast(Me.tabelle.SelectedItem, ASPEintrag2).ALTATECNummer), True)
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Enter in any search text box runs the search.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs)
        If (e.Key = System.Windows.Input.Key.Enter) Then
            Select_Click()
        End If
    End Sub
    ''' <summary>
    ''' Reads the query with getDataTable and builds one row object per data row by column position.
    ''' blank turns DBNull into "" and blankNum turns it into 0, while the number columns 0 and 11
    ''' are used as they come. It writes TrefferLabel, so it must run on the UI thread, which
    ''' Select_Click ensures. When no table comes back it returns Nothing, and the grid's
    ''' ItemsSource is then cleared.
    ''' </summary>
    Function AdressTabelleAuslesen(ByVal sqlFilterString As String)

        Dim blank = Function(entry) (If(entry Is DBNull.Value, "", DirectCast(entry, String)))
        Dim blankNum = Function(entry) (If(entry Is DBNull.Value, 0, entry))
        Dim table As DataTable = getDataTable(sqlFilterString, s, "")
        If Not table Is Nothing Then
            ' Shows the hit count, for example "Treffer: 12" when the resource text is "Treffer"
            ' and 12 rows come back.
            Me.TrefferLabel.Text = My.Resources.AdressSuchMaske.TextTreffer & ": " & table.Rows.Count
            If isAddressSearch Then
                Dim FirmenEintraege As New ObjectModel.ObservableCollection(Of AdressEintrag)
                For Each Eintrag As DataRow In table.Rows
                    FirmenEintraege.Add(New AdressEintrag With {
                            .ALTATECNummer = Eintrag(0),
                            .FB1 = blank(Eintrag(1)),
                            .FB2 = blank(Eintrag(2)),
                            .Strasse = blank(Eintrag(3)),
                            .PLZ = blankNum(Eintrag(4)),
                            .Ort = blank(Eintrag(5)),
                            .Land = blank(Eintrag(6)),
                            .Branche = blank(Eintrag(7)),
                            .Kontakt = (blank(Eintrag(8))),
                            .KundenNr = blankNum(Eintrag(9)),
                            .LieferantenNr = (blankNum(Eintrag(10))),
                            .MatchCode = blank(Eintrag(11)),
                            .Telefon = blank(Eintrag(12)),
                            .Telefax = blank(Eintrag(13)),
                            .AdressGruppe = blank(Eintrag(14)),
                            .Vertreter = blank(Eintrag(15))
                            })
                Next
                Return FirmenEintraege
            Else
                Dim FirmenEintraege As New ObjectModel.ObservableCollection(Of ASPEintrag2)
                For Each Eintrag As DataRow In table.Rows
                    FirmenEintraege.Add(New ASPEintrag2 With {
                            .ALTATECNummer = Eintrag(0),
                            .FB1 = blank(Eintrag(1)),
                            .Nachname = blank(Eintrag(2)),
                            .Vorname = blank(Eintrag(3)),
                            .PLZ = blank(Eintrag(4)),
                            .Ort = blank(Eintrag(5)),
                            .Land = blank(Eintrag(6)),
                            .MatchCode = blank(Eintrag(7)),
                            .Strasse = blank(Eintrag(8)),
                            .Adressgruppe = blank(Eintrag(9)),
                            .Vertreter = blank(Eintrag(10)),
                            .ASPNummer = (Eintrag(11)),
                            .Telefon = blank(Eintrag(12))
                            })
                Next
                Return FirmenEintraege
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The button's Tag selects the movement. Focus goes back to the grid so the keyboard keeps
    ''' working on the rows.
    ''' </summary>
    Private Sub DSBewegButton_Click(sender As Object, e As RoutedEventArgs)
        Dim btnTag As String = DirectCast(sender, GardeBex.w).Tag

        If "dsAnfangButton".Equals(btnTag) Then
            jumpToSet("firstSet")
            Me.tabelle.Focus()
        End If
        If "dsZurueckButton".Equals(btnTag) Then
            jumpToSet("prevSet")
            Me.tabelle.Focus()
        End If
        If "dsVorButton".Equals(btnTag) Then
            jumpToSet("nextSet")
            Me.tabelle.Focus()
        End If
        If "dsEndeButton".Equals(btnTag) Then
            jumpToSet("lastSet")
            Me.tabelle.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Return in the grid confirms the selected row, like a double click or the Weiter button.
    ''' </summary>
    Private Sub tabelle_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            AddressSelected_Click()
        End If

    End Sub

    ''' <summary>
    ''' The menu item's Tag must be one of the four strings that jumpToSet knows. Any other Tag only
    ''' scrolls the current row into view.
    ''' </summary>
    Private Sub DatensatzMenuItems_Click(sender As Object, e As RoutedEventArgs)
        Dim menuItem As Telerik.Windows.Controls.RadMenuItem = sender
        Dim btnTag As String = menuItem.Tag
        jumpToSet(btnTag)
    End Sub

    ''' <summary>
    ''' Moves the selection and scrolls it into view, but only when a row is already selected. With
    ''' nothing selected, even "firstSet" does nothing. "prevSet" and "nextSet" stop at the ends:
    ''' with 5 rows and index 4, "nextSet" keeps index 4. SelectRow then focuses the row that was
    ''' scrolled into view.
    ''' </summary>
    Private Sub jumpToSet(ByVal tag As String)
        If Not Me.tabelle.Items Is Nothing Then
            If Not Me.tabelle.SelectedItem Is Nothing Then


                Dim index As Int32 = Me.tabelle.Items.IndexOf(Me.tabelle.SelectedItem)
                Select Case tag
                    Case "firstSet"
                        Me.tabelle.SelectedItem = Me.tabelle.Items(0)
                        index = 0
                    Case "lastSet"
                        Me.tabelle.SelectedItem = Me.tabelle.Items(Me.tabelle.Items.Count - 1)
                        index = Me.tabelle.Items.Count - 1
                    Case "prevSet"
                        If index > 0 Then
                            index = index - 1
                            Me.tabelle.SelectedItem = Me.tabelle.Items(index)
                        End If
                    Case "nextSet"
                        If index < Me.tabelle.Items.Count - 1 Then
                            index = index + 1
                            Me.tabelle.SelectedItem = Me.tabelle.Items(index)
                        End If
                End Select
                Me.tabelle.ScrollIndexIntoViewAsync(index, Me.tabelle.Columns(0), AddressOf SelectRow, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dragging the title area of a maximized window first restores it to normal size at Top 5, so
    ''' DragMove can move it.
    ''' </summary>
    Private Sub Canvas_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        If Me.WindowState = WindowState.Maximized Then
            Me.WindowState = WindowState.Normal
            Me.Top = "5"
        End If
        If e.ChangedButton = System.Windows.Input.MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub

    Private Sub Window_KeyDown(sender As Object, e As KeyEventArgs)

    End Sub

    Private Sub AbbruchMI_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles AbbruchMI.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears every TextBox directly inside the three search grids.
    ''' </summary>
    Private Sub FelderLeerenButton_Click(sender As Object, e As RoutedEventArgs)
        Dim list As New List(Of Controls.TextBox)
        list.AddRange(Me.DirektGrid.Children.OfType(Of Controls.TextBox))
        list.AddRange(Me.DiffGrid.Children.OfType(Of Controls.TextBox))
        list.AddRange(Me.AspGrid.Children.OfType(Of Controls.TextBox))
        For Each txtBox In list
            txtBox.Text = ""
        Next
        Dim numeric As New List(Of Telerik.Windows.Controls.RadMaskedNumericInput)
        Me.DirektGrid.Children.OfType(Of Telerik.Windows.Controls.RadMaskedNumericInput)()
        Me.DiffGrid.Children.OfType(Of Telerik.Windows.Controls.RadMaskedNumericInput)()
        For Each txtBox In numeric
            txtBox.Text = ""
        Next
    End Sub
    ''' <summary>
    ''' Focuses the field stored by the jump menu, defaulting to "1" for the company field. The
    ''' string is compared with integer cases through VB conversion, and an unknown value leaves the
    ''' focus unchanged.
    ''' </summary>
    Private Sub focusTextBox()
        Dim jumpListVaue As String = getREG("ASMjmpld", "1")
        Select Case jumpListVaue
            Case 1
                Me.DIFFfirm1TB.Focus()
            Case 2
                Me.DIFFortTB.Focus()
            Case 3
                Me.DIFFstrasseTB.Focus()
            Case 4
                Me.DIFFplzTB.Focus()
            Case 5
                Me.DIFFmatchcodeTB.Focus()
            Case 6
                Me.DSAltatecNrTB.Focus()
            Case 7
                Me.DIFFbrancheTB.Focus()
            Case 8
                Me.ASPnachnameTB.Focus()
            Case 9
                Me.DSKundenNrTB.Focus()
            Case 10
                Me.DSLieferNrTB.Focus()
        End Select
    End Sub
    Private Sub preloadCB_Checked(sender As Object, e As RoutedEventArgs) Handles preloadCB.Checked
    End Sub

    ''' <summary>
    ''' Window key map: Shift+F1 to Shift+F4 move through the rows, F3 closes, F4 confirms, F6
    ''' searches and F7 creates a new address. Only the left Shift key is checked, so right Shift
    ''' counts as no Shift. Nothing happens while the grid's Items is Nothing.
    ''' </summary>
    Private Sub main_KeyDown(sender As Object, e As KeyEventArgs) Handles main.KeyDown
        If Me.tabelle.Items IsNot Nothing Then
            If e.Key = Key.F1 And Keyboard.IsKeyDown(Key.LeftShift) Then
                jumpToSet("firstSet")
            End If
            If e.Key = Key.F2 And Keyboard.IsKeyDown(Key.LeftShift) Then
                jumpToSet("prevSet")
            End If
            If e.Key = Key.F3 And Keyboard.IsKeyDown(Key.LeftShift) Then
                jumpToSet("nextSet")
            End If
            If e.Key = Key.F4 And Keyboard.IsKeyDown(Key.LeftShift) Then
                jumpToSet("lastSet")
            End If
            ' Closing with F3 leaves Abgebrochen unchanged, so it is True unless a row was
            ' confirmed before.
            If e.Key = Key.F3 And Keyboard.IsKeyUp(Key.LeftShift) Then
                Me.Close()
            End If
            If e.Key = Key.F4 And Keyboard.IsKeyUp(Key.LeftShift) Then
                AddressSelected_Click()
            End If
            If e.Key = Key.F6 Then
                Select_Click()
            End If
            If e.Key = Key.F7 Then
                NeueAdresseAnlegen()
            End If

        End If

    End Sub
    ''' <summary>
    ''' A double click on a selected row confirms it.
    ''' </summary>
    Private Sub tabelle_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles tabelle.MouseDoubleClick
        If Me.tabelle.SelectedItem IsNot Nothing Then
            AddressSelected_Click()
        End If
    End Sub
    ''' <summary>
    ''' Enter is handled on key up in the number boxes to start the search.
    ''' </summary>
    Private Sub NumericBox_PreviewKeyUp(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then

            Select_Click()
        End If
    End Sub

    ''' <summary>
    ''' Strips everything but digits once the text is no longer numeric. For example, "12a3" becomes
    ''' "123". Texts that IsNumeric accepts, such as "1.5", stay unchanged.
    ''' </summary>
    Private Sub IntValueChanged(sender As Object, e As RoutedEventArgs)
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            DirectCast(sender, TextBox).Text = New String(DirectCast(sender, TextBox).Text.Where(Function(c) Char.IsDigit(c)).ToArray())
        End If
    End Sub
    ''' <summary>
    ''' Stores each column's DisplayIndex in column order, each one followed by Chr(7). The trailing
    ''' separator makes n values split into n+1 parts when read back.
    ''' </summary>
    Private Sub TabellenLayoutSpeichern()
        Try
            Dim allCols As String = ""
            For Each colL As Telerik.Windows.Controls.GridViewColumn In Me.tabelle.Columns
                allCols = allCols & colL.DisplayIndex & Chr(7)
            Next
            WriteReg(TABELLE_REG_KEY, allCols)
        Catch ex As Exception
            WriteErrLog(ex, "TabellenLayoutSpeichern", "")
        End Try
    End Sub
    Private Sub TabellenLayoutWiederherstellen()
        Dim tmpnum As Int32 = 0
        Dim allColumns As String() = getREG(TABELLE_REG_KEY, "").Split(Chr(7))
        ' Only exactly 16 stored indexes, which split into 17 parts, are applied. A missing value
        ' splits into a single empty part, so the designer order stays.
        If allColumns.Count = 17 Then
            For Each colL As Telerik.Windows.Controls.GridViewColumn In Me.tabelle.Columns
                colL.DisplayIndex = allColumns(tmpnum)
                tmpnum = tmpnum + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Left and Right jump 10 columns at a time. An index outside the column list throws, and the
    ''' handler then clamps to the first or last column. For example, with 16 columns, index 10 plus
    ''' Right gives 20, which throws, so the index becomes 15.
    ''' </summary>
    Private Sub tabelle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles tabelle.KeyUp

        Select Case e.Key
            Case Key.Left
                Try
                    selectedColumn -= 10
                    Me.tabelle.ScrollIntoViewAsync(Me.tabelle.SelectedItem, Me.tabelle.Columns.Item(selectedColumn), AddressOf SelectRow)
                Catch ex As Exception
                    selectedColumn = 0
                    Me.tabelle.ScrollIntoViewAsync(Me.tabelle.SelectedItem, Me.tabelle.Columns.Item(selectedColumn), AddressOf SelectRow)
                End Try
            Case Key.Right
                Try
                    selectedColumn += 10
                    Me.tabelle.ScrollIntoViewAsync(Me.tabelle.SelectedItem, Me.tabelle.Columns.Item(selectedColumn), AddressOf SelectRow)
                Catch ex As Exception
                    selectedColumn = tabelle.Columns.Count - 1
                    Me.tabelle.ScrollIntoViewAsync(Me.tabelle.SelectedItem, Me.tabelle.Columns.Item(selectedColumn), AddressOf SelectRow)
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Each data row's background is bound to KundenNr and LieferantenNr through
    ''' ValueToColorConverter, which receives the row's current background. Header rows and new-item
    ''' rows keep their normal look.
    ''' </summary>
    Private Sub tabelle_RowLoaded(ByVal sender As System.Object, ByVal e As Telerik.Windows.Controls.GridView.RowLoadedEventArgs) Handles tabelle.RowLoaded
        If Not (TypeOf e.Row Is Telerik.Windows.Controls.GridView.GridViewHeaderRow OrElse TypeOf e.Row Is Telerik.Windows.Controls.GridView.GridViewNewRow) Then
            Dim multiBinding As New MultiBinding()
            multiBinding.Converter = New ValueToColorConverter() With {
                .Background = DirectCast(e.Row, Telerik.Windows.Controls.GridView.GridViewRow).Background
            }
            multiBinding.Bindings.Add(New Binding("KundenNr"))
            multiBinding.Bindings.Add(New Binding("LieferantenNr"))
            multiBinding.NotifyOnSourceUpdated = True
            e.Row.SetBinding(Control.BackgroundProperty, multiBinding)
        End If
    End Sub

    ''' <summary>
    ''' Selects the stored search option index. An index outside the items throws inside the Try and
    ''' is ignored, so the combo box keeps its default selection.
    ''' </summary>
    Private Sub comboSuchoptionen_Loaded(sender As Object, e As RoutedEventArgs) Handles comboSuchoptionen.Loaded
        Try
            Dim itemForSelect = Me.comboSuchoptionen.Items(sSuchparameter)
            If itemForSelect IsNot Nothing Then
                Me.comboSuchoptionen.SelectedIndex = sSuchparameter
                Me.comboSuchoptionen.SelectedItem = itemForSelect
            End If
        Catch


        End Try

    End Sub
    ''' <summary>
    ''' Index of the search option, read from the registry in the Loaded handler and applied in
    ''' comboSuchoptionen_Loaded.
    ''' </summary>
    Dim sSuchparameter As Int32 = 0
    ''' <summary>
    ''' Maps the combo index onto suchOption, which the next buildWhereStatement call uses. Indexes
    ''' outside 0 to 3 keep the previous option.
    ''' </summary>
    Private Sub comboSuchoptionen_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboSuchoptionen.SelectionChanged
        Select Case comboSuchoptionen.SelectedIndex
            Case 0
                suchOption = Suchoptionen.StartsWith
            Case 1
                suchOption = Suchoptionen.Contains
            Case 2
                suchOption = Suchoptionen.EndsWith
            Case 3 ' Equals
                suchOption = Suchoptionen.Equals
        End Select
    End Sub
    ''' <summary>
    ''' The Weiter button confirms the selected row the same way as Return, F4 and a double click.
    ''' </summary>
    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        AddressSelected_Click()
    End Sub

    Private Sub btnSuche_Click(sender As Object, e As RoutedEventArgs) Handles btnSuche.Click
        Select_Click()
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Abbruch_Click()
    End Sub

    ''' <summary>
    ''' The four table buttons move like the Shift+F keys and give focus back to the grid.
    ''' </summary>
    Private Sub btnTableToFront_Click(sender As Object, e As RoutedEventArgs) Handles btnTableToFront.Click
        jumpToSet("firstSet")
        Me.tabelle.Focus()
    End Sub

    Private Sub btnTableBefore_Click(sender As Object, e As RoutedEventArgs) Handles btnTableBefore.Click
        jumpToSet("prevSet")
        Me.tabelle.Focus()
    End Sub

    Private Sub btnTableNext_Click(sender As Object, e As RoutedEventArgs) Handles btnTableNext.Click
        jumpToSet("nextSet")
        Me.tabelle.Focus()
    End Sub

    Private Sub btnTableLast_Click(sender As Object, e As RoutedEventArgs) Handles btnTableLast.Click
        jumpToSet("lastSet")
        Me.tabelle.Focus()
    End Sub

    Private Sub btnAdresseAnlegen_Click(sender As Object, e As RoutedEventArgs) Handles btnAdresseAnlegen.Click
        NeueAdresseAnlegen()
    End Sub
    ''' <summary>
    ''' Starts the external NeueAdresse.exe through ShellWait and then reads the number stored under
    ''' NeueAdresse_ALTATECNummer. It puts that number into the ALTATEC field and searches, so the
    ''' grid shows that single address. Errors are written to the error log.
    ''' </summary>
    Private Sub NeueAdresseAnlegen()
        Try
            ShellWait(Path.Combine(AltatecClass.gWAVPfad, "NeueAdresse.exe"), AltatecClass.GetStartKey(False), ProcessWindowStyle.Normal)

            Dim newALTATECNummer As Long = getREG("NeueAdresse_ALTATECNummer", "999999999") : If newALTATECNummer = "-1" Then newALTATECNummer = ""
            Me.DSAltatecNrTB.Text = newALTATECNummer
            Select_Click()
        Catch ex As Exception
            WriteErrLog(ex, "AdressSuchMaske/NeueAdresseAnlegen", "")
        End Try
    End Sub
    ''' <summary>
    ''' Called when the grid has scrolled the selected address into view: that element gets the focus.
    ''' </summary>
    Private Sub SelectRow(element As FrameworkElement)
        If element IsNot Nothing Then element.Focus()
    End Sub
End Class
