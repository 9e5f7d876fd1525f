' A window for searching contact persons joined with their company addresses through SQL, picking
' e-mail addresses from the results into To, CC and BCC lists, and handing them back as
' semicolon-separated strings in EmailTo, EmailCC and EmailBCC. The filter text boxes feed
' SetzeSqlZusammen, whose statement LadeErgebnisseInUI runs and turns into ASPEintrag3 rows bound
' to gvAdressen. Binding a new collection fires gvAdressen_DataContextChanged, which updates the
' hit count. Column layout, the fill-at-start flag, the last jump field and the window state are
' read through getREG and WriteReg under fixed keys. Option Compare Text makes every = and Select
' Case string comparison here case-insensitive.
Option Compare Text

Imports System.Data.DataTable
Imports System.Data.DataRow
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Public Class EmailAdressenSuchen
    ''' <summary>
    ''' Created after InitializeComponent with the same key that FensterPositionSpeichern_Click
    ''' later saves under, so a saved position is restored on the next open.
    ''' </summary>
    Private WinHelp As WindowHelper = Nothing

    Private _Abgebrochen As Boolean = False
    ''' <summary>
    ''' Set to True only by Abbrechen (Escape, F3 or the cancel button). Closing through Weiter
    ''' leaves it False, so code that reads it after the window closes can tell a cancel from a
    ''' confirmed choice.
    ''' </summary>
    Public Property Abgebrochen() As Boolean
        Get
            Return _Abgebrochen
        End Get
        Set(value As Boolean)
            _Abgebrochen = value
        End Set
    End Property

    ' Die Werte:
    '   to; cc; bcc
    Private _ToCCBCC As String = Nothing
    ''' <summary>
    ''' Read once in the Loaded handler to preselect the target radio button. Any other non-empty
    ''' value, or an empty one, selects To.
    ''' </summary>
    Public Property ToCCBCC() As String
        Get
            Return _ToCCBCC
        End Get
        Set(value As String)
            _ToCCBCC = value
        End Set
    End Property

    Private _EmailTo As String = Nothing
    ''' <summary>
    ''' Filled only by Weiter, which appends to the current value rather than replacing it. A
    ''' Nothing start value concatenates as an empty string.
    ''' </summary>
    Public Property EmailTo() As String
        Get
            Return _EmailTo
        End Get
        Set(value As String)
            _EmailTo = value
        End Set
    End Property

    Private _EmailCC As String = Nothing
    Public Property EmailCC() As String
        Get
            Return _EmailCC
        End Get
        Set(value As String)
            _EmailCC = value
        End Set
    End Property

    Private _EmailBCC As String = Nothing
    Public Property EmailBCC() As String
        Get
            Return _EmailBCC
        End Get
        Set(value As String)
            _EmailBCC = value
        End Set
    End Property

    ''' <summary>
    ''' Replaced by a new collection on every search that returns rows, and set to Nothing when a
    ''' search returns no rows or no table.
    ''' </summary>
    Private SuchErgebnisse As ObjectModel.ObservableCollection(Of ASPEintrag3) = Nothing

    ''' <summary>
    ''' Settings are read and the optional start query runs before InitializeComponent, so
    ''' SuchErgebnisse can already hold rows when the Loaded handler binds it. Any exception in this
    ''' block is swallowed and the window is still built.
    ''' </summary>
    Public Sub New()
        Try
            ' When no layout is stored yet, the default is written back so later reads and
            ' btnSpeicherTabellenKonfig_Click have a value to work from.
            AdressSuchSpaltenPos = getREG("altatecOutlookAddInTableLayout", Nothing)
            If AdressSuchSpaltenPos = Nothing Then
                WriteReg("altatecOutlookAddInTableLayout", AdressSuchSpaltenPosDefault)
                AdressSuchSpaltenPos = AdressSuchSpaltenPosDefault
            End If

            If GridViewHilfe Is Nothing Then
                GridViewHilfe = New GridViewHelper()
                GridViewHilfe.Liste = New List(Of GridViewColumnHolder)
                GridViewHilfe.TabelleEinlesen(AdressSuchSpaltenPos)
            End If

            ' A missing flag is stored as "-1", meaning the table starts empty. "0" is the value
            ' cbTabelleBeimStartFüllen_Clicked writes when the box is checked.
            Dim startFüllen As String = getREG("altatecOutlookAddInTabelleBeiStartFüllen", Nothing)
            If startFüllen = Nothing Then
                WriteReg("altatecOutlookAddInTabelleBeiStartFüllen", "-1")
                startFüllen = "-1"
            End If

            ' Only "0" triggers the start query. Any other stored value leaves
            ' TabellBeiStartFüllen at False.
            If startFüllen = "0" Then
                TabellBeiStartFüllen = True
                FülleMeineErgebnisse()
            ElseIf startFüllen = "-1" Then
                TabellBeiStartFüllen = False
            End If
        Catch ex As Exception

        End Try

        InitializeComponent()

        WinHelp = New WindowHelper(Me, "altatecOutlookAddInAdresseSuchenWinState")

        WinHelp.FensterWiederherstellen(False, False)

        ' Whatever state the restore applied, the window is forced to open in the normal state.
        Me.WindowState = WindowState.Normal
    End Sub

    ''' <summary>
    ''' Set just before certain message boxes so the Enter key-up that dismisses the box is not
    ''' taken as a new search or a new add. The next key event in SuchNachAdressen or
    ''' gvAdressen_KeyUp clears it and does nothing else.
    ''' </summary>
    Private IsShowingMessageBox As Boolean = False

    ''' <summary>
    ''' Prepares the UI once the controls exist: binds preloaded results, empties the three target
    ''' lists, selects the target radio and focuses the last used search field. On any exception it
    ''' shows a message and closes the window.
    ''' </summary>
    Private Sub EmailAdressenSuchen_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        Try
            ' ++++++++++++++++
            ' Bei der Anzeige
            ' ++++++++++++++++
            cbTabelleBeimStartFüllen.IsChecked = TabellBeiStartFüllen

            gvAdressen.KeyboardCommandProvider = New CustomKeyboardCommandProvider(gvAdressen)

            ' Wenn das Tabellenergebniss bereits beim Start gefüllt wird, lade die Daten in das grid:
            If TabellBeiStartFüllen = True Then
                ' Binding here fires gvAdressen_DataContextChanged, which shows the hit count for
                ' the rows loaded in the constructor.
                gvAdressen.DataContext = SuchErgebnisse
                gvAdressen.ItemsSource = SuchErgebnisse
            Else
                ' With no rows loaded yet, all navigation buttons and menu items start disabled.
                SperreSprungButtons()
            End If


            ' Leere die listboxen:
            If lbAltatecTo.Items IsNot Nothing Then
                lbAltatecTo.Items.Clear()
            End If
            If lbAltatecCC.Items IsNot Nothing Then
                lbAltatecCC.Items.Clear()
            End If
            If lbAltatecBCC.Items IsNot Nothing Then
                lbAltatecBCC.Items.Clear()
            End If

            If String.IsNullOrEmpty(ToCCBCC) = False Then
                ' Lowercasing is redundant under Option Compare Text, but it also normalizes the
                ' stored property value.
                ToCCBCC = (ToCCBCC).ToLower
                If ToCCBCC = "to" Then
                    rdbAltatecTo.IsChecked = True
                ElseIf ToCCBCC = "cc" Then
                    rdbAltatecCC.IsChecked = True
                ElseIf ToCCBCC = "bcc" Then
                    rdbAltatecBCC.IsChecked = True
                Else
                    rdbAltatecTo.IsChecked = True
                End If
            Else
                rdbAltatecTo.IsChecked = True
            End If

            ' Hole das zuletzt verwendete Suchfeld:
            Dim letzterSprung As String = getREG("altatecOutlookAddInSprungfeld", "MatchCode")
            FokussiereSpungfeld(letzterSprung)

        Catch ex As Exception
            ' Closing here means the caller sees Abgebrochen as False and all three address
            ' properties unchanged.
            MsgBox2("Beim anzeigen der E-Mail Adressensuchform ist ein Fehler aufgetreten. Die Form konnte leider nicht angezeigt werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Me.Close()
        End Try

    End Sub

#Region "Globale Funktionen"

    Private Sub btnÜbernehmen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Wird nicht ausgelöst!
        FügeEmailAdresseHinzu()
    End Sub

    Private Sub btnSucheStarten_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Runs the filtered search. With every filter box empty, SetzeSqlZusammen returns the base
        ' query unchanged, so all contacts are listed.
        LadeErgebnisseInUI(SetzeSqlZusammen(SqlASP))
    End Sub

    Private Sub btnAbbruch_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Abbrechen()
    End Sub

    Private Sub btnWeiter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Weiter()
    End Sub

    ''' <summary>
    ''' Joins each non-empty target list into its property and closes the window. If all three lists
    ''' are empty, it shows a warning and the window stays open.
    ''' </summary>
    Private Sub Weiter()
        Dim IsEmpty As Boolean = True

        If lbAltatecTo.Items.Count > 0 Then
            For Each etEintrag In lbAltatecTo.Items
                ' The separator is skipped only when the list has exactly one entry. For example,
                ' "a" alone gives "a", while "a" and "b" give "a;b;".
                EmailTo &= etEintrag & If(lbAltatecTo.Items.Count = 1, "", ";")
            Next
            IsEmpty = False
        End If

        If lbAltatecCC.Items.Count > 0 Then
            For Each etEintrag In lbAltatecCC.Items
                EmailCC &= etEintrag & If(lbAltatecCC.Items.Count = 1, "", ";")
            Next
            IsEmpty = False
        End If

        If lbAltatecBCC.Items.Count > 0 Then
            For Each etEintrag In lbAltatecBCC.Items
                EmailBCC &= etEintrag & If(lbAltatecBCC.Items.Count = 1, "", ";")
            Next
            IsEmpty = False
        End If

        If IsEmpty = True Then
            ' The OK press that closes this warning would otherwise reach a key-up handler as
            ' Enter.
            IsShowingMessageBox = True
            MsgBox2("Sie müssen eine Auswahl treffen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancelling leaves EmailTo, EmailCC and EmailBCC as they were, since only Weiter fills them.
    ''' </summary>
    Private Sub Abbrechen()
        Abgebrochen = True
        Me.Close()
    End Sub

    Private Sub SucheStarten()
        ' Runs the base query with no WHERE clause, ignoring the filter boxes.
        LadeErgebnisseInUI(SqlASP)
    End Sub

    ''' <summary>
    ''' Runs the given statement and rebuilds SuchErgebnisse from the result. An empty statement
    ''' skips the query but still rebinds the previous results. When no rows come back, the
    ''' collection becomes Nothing and the hit labels are hidden.
    ''' </summary>
    Private Sub LadeErgebnisseInUI(ByVal sqlbefehl As String)

        If String.IsNullOrEmpty(sqlbefehl) = False Then
            ' Appended after any WHERE clause, so the statement passed in must not already contain
            ' an ORDER BY.
            sqlbefehl &= " ORDER BY ansprechpartner.ALTATECNummer ASC"

            Dim lastError As String = ""
            Dim dtResult As DataTable = getDataTable(sqlbefehl, lastError, "")

            If dtResult IsNot Nothing Then
                If dtResult.Rows.Count > 0 Then
                    SuchErgebnisse = Nothing

                    SuchErgebnisse = New ObjectModel.ObservableCollection(Of ASPEintrag3)
                    For Each row As DataRow In dtResult.Rows
                        ' A row whose conversion throws is skipped silently, so the hit count can
                        ' be lower than the number of rows the query returned.
                        Try

                            ' Columns are read by position, matching the order of the SELECT list
                            ' in SqlASP: 0 number, 1 FB1, 2 salutation, 3 first name, 4 last name,
                            ' 5 e-mail, 6 FB2, 7 to 9 phone numbers, 10 department, 11 function.
                            ' Reordering that SELECT list breaks this mapping.
                            Dim myEint As New ASPEintrag3 With {
                                .ALTATECNummer = row(0),
                                .FB1 = KonvertiereLeerenString(row(1)),
                                .Anrede = KonvertiereLeerenString(row(2)),
                                .Vorname = KonvertiereLeerenString(row(3)),
                                .Nachname = KonvertiereLeerenString(row(4)),
                                .Email = KonvertiereLeerenString(row(5)),
                                .FB2 = KonvertiereLeerenString(row(6)),
                                .Telefon = KonvertiereLeereNummer(row(7)),
                                .Fax = KonvertiereLeereNummer(row(8)),
                                .Mobil = KonvertiereLeereNummer(row(9)),
                                .Abteilung = KonvertiereLeerenString(row(10)),
                                .Funktion = KonvertiereLeerenString(row(11))
                            }

                            SuchErgebnisse.Add(myEint)

                        Catch ex As Exception

                        End Try

                    Next
                Else
                    SuchErgebnisse = Nothing
                    VersteckeSuchergebniss()
                End If
            Else
                SuchErgebnisse = Nothing
                VersteckeSuchergebniss()
            End If
        End If

        ' Die Ergebnisse in das UI übertragen:
        ' Wenn das nicht hier erfolgt, dann wird Beim Start ein leeres Suchergebniss durch die
        ' DataContextChanged funktion angezeigt!

        gvAdressen.DataContext = SuchErgebnisse
        gvAdressen.ItemsSource = SuchErgebnisse
    End Sub

    ''' <summary>
    ''' Same query and row mapping as LadeErgebnisseInUI with no filters, but without binding to the
    ''' grid. It is called from the constructor, and the binding happens later in the Loaded
    ''' handler.
    ''' </summary>
    Private Sub FülleMeineErgebnisse()
        Dim sqlbefehl As String = SqlASP

        If String.IsNullOrEmpty(sqlbefehl) = False Then
            sqlbefehl &= " ORDER BY ansprechpartner.ALTATECNummer ASC"

            Dim lastError As String = ""
            Dim dtResult As DataTable = getDataTable(sqlbefehl, lastError, "")

            If dtResult IsNot Nothing Then
                If dtResult.Rows.Count > 0 Then
                    SuchErgebnisse = Nothing

                    SuchErgebnisse = New ObjectModel.ObservableCollection(Of ASPEintrag3)
                    For Each row As DataRow In dtResult.Rows
                        Try

                            Dim myEint As New ASPEintrag3 With {
                                .ALTATECNummer = row(0),
                                .FB1 = KonvertiereLeerenString(row(1)),
                                .Anrede = KonvertiereLeerenString(row(2)),
                                .Vorname = KonvertiereLeerenString(row(3)),
                                .Nachname = KonvertiereLeerenString(row(4)),
                                .Email = KonvertiereLeerenString(row(5)),
                                .FB2 = KonvertiereLeerenString(row(6)),
                                .Telefon = KonvertiereLeereNummer(row(7)),
                                .Fax = KonvertiereLeereNummer(row(8)),
                                .Mobil = KonvertiereLeereNummer(row(9)),
                                .Abteilung = KonvertiereLeerenString(row(10)),
                                .Funktion = KonvertiereLeerenString(row(11))
                            }

                            SuchErgebnisse.Add(myEint)

                        Catch ex As Exception

                        End Try

                    Next
                Else
                    SuchErgebnisse = Nothing
                    VersteckeSuchergebniss()
                    Exit Sub
                End If
            Else
                SuchErgebnisse = Nothing
                VersteckeSuchergebniss()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The trailing space after the join condition lets SetzeSqlZusammen append "WHERE" directly.
    ''' The column order here defines the row indexes used when building ASPEintrag3 entries.
    ''' </summary>
    Private SqlASP As String = "SELECT " &
                                    "adressen.ALTATECNummer 'ALTATEC #', " &
                                    "adressen.FB1 'FB1', " &
                                    "ansprechpartner.Anrede 'Anrede', " &
                                    "ansprechpartner.AnsprechpartnerVorname 'Vorname', " &
                                    "ansprechpartner.AnsprechpartnerNachname 'Nachname', " &
                                    "ansprechpartner.`E-Mail` 'Email', " &
                                    "adressen.Fb2 'FB2', " &
                                    "ansprechpartner.Telefon 'Telefon', " &
                                    "ansprechpartner.Telefax 'Fax', " &
                                    "ansprechpartner.Mobiltelefon 'Mobil', " &
                                    "ansprechpartner.Abteilung 'Abteilung', " &
                                    "ansprechpartner.Funktion 'Funktion' " &
                                "FROM ansprechpartner join adressen on ansprechpartner.ALTATECNummer = adressen.ALTATECNummer "

    Private Sub SuchNachAdressen(sender As System.Object, e As System.Windows.Input.KeyEventArgs)
        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' In dieser Prozedur wird die Suche gestartet, wenn in einem Suchfeld Enter gedrückt wird.
        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Dim txtBox As TextBox = sender

        ' Any key event, not only Enter, consumes the pending message-box flag.
        If IsShowingMessageBox Then
            IsShowingMessageBox = False
            Exit Sub
        End If

        If txtBox IsNot Nothing Then
            Dim TextInhalt As String = txtBox.Text

            ' Only Enter triggers a search. Other keys just type into the box.
            If e.Key = System.Windows.Input.Key.Enter Then
                ' run the search:
                LadeErgebnisseInUI(SetzeSqlZusammen(SqlASP))
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Enables only the filter box whose Name matches the given box and disables the other five. A
    ''' Nothing argument changes nothing.
    ''' </summary>
    Private Sub SperreAndereTextBoxesAusser(ByVal textBox As TextBox)

        If textBox IsNot Nothing Then
            Dim textBoxName As String = textBox.Name

            If txtFirBe1.Name = textBoxName Then
                txtFirBe1.IsEnabled = True
            Else
                txtFirBe1.IsEnabled = False
            End If

            If txtFirBe2.Name = textBoxName Then
                txtFirBe2.IsEnabled = True
            Else
                txtFirBe2.IsEnabled = False
            End If

            If txtMatchCode.Name = textBoxName Then
                txtMatchCode.IsEnabled = True
            Else
                txtMatchCode.IsEnabled = False
            End If

            If txtNachname.Name = textBoxName Then
                txtNachname.IsEnabled = True
            Else
                txtNachname.IsEnabled = False
            End If

            If txtVorname.Name = textBoxName Then
                txtVorname.IsEnabled = True
            Else
                txtVorname.IsEnabled = False
            End If

            If txtAltatecNr.Name = textBoxName Then
                txtAltatecNr.IsEnabled = True
            Else
                txtAltatecNr.IsEnabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Re-enables all six filter boxes, undoing SperreAndereTextBoxesAusser.
    ''' </summary>
    Private Sub EntsperreAlleTextBoxes()
        txtFirBe1.IsEnabled = True
        txtFirBe2.IsEnabled = True
        txtMatchCode.IsEnabled = True
        txtNachname.IsEnabled = True
        txtVorname.IsEnabled = True
        txtAltatecNr.IsEnabled = True
    End Sub

    ''' <summary>
    ''' State for the first row: first and previous are disabled, next and last are enabled.
    ''' </summary>
    Private Sub SperreErsteZweiButtons()
        ' Entsperre die letzten zwei sprungbuttons: 
        btnErsterDs.IsEnabled = False
        btnVorherigerDs.IsEnabled = False
        menuItemErsterDs.IsEnabled = False
        menuItemVorherigerDs.IsEnabled = False

        btnNächsterDs.IsEnabled = True
        btnLetzterDs.IsEnabled = True
        menuItemNächsterDs.IsEnabled = True
        menuItemLetzterDs.IsEnabled = True

    End Sub

    ''' <summary>
    ''' State for the last row: next and last are disabled, first and previous are enabled.
    ''' </summary>
    Private Sub SperreLetzteZweiButtons()
        ' Entsperre die ersten zwei sprungbuttons: 
        btnErsterDs.IsEnabled = True
        btnVorherigerDs.IsEnabled = True
        menuItemErsterDs.IsEnabled = True
        menuItemVorherigerDs.IsEnabled = True

        btnNächsterDs.IsEnabled = False
        btnLetzterDs.IsEnabled = False
        menuItemNächsterDs.IsEnabled = False
        menuItemLetzterDs.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Maps a stored field key to its filter box. The match is case-insensitive under Option
    ''' Compare Text, and unknown keys focus nothing.
    ''' </summary>
    Private Sub FokussiereSpungfeld(ByVal nameDesFeldes As String)

        If String.IsNullOrWhiteSpace(nameDesFeldes) = False Then

            Select Case nameDesFeldes
                Case "AltatecNr"
                    txtAltatecNr.Focus()
                Case "FB1"
                    txtFirBe1.Focus()
                Case "FB2"
                    txtFirBe2.Focus()
                Case "Vorname"
                    txtVorname.Focus()
                Case "Nachname"
                    txtNachname.Focus()
                Case "MatchCode"
                    txtMatchCode.Focus()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Takes the grid's current row, not necessarily a selected one, and adds its e-mail address to
    ''' each list whose radio button is checked.
    ''' </summary>
    Private Sub FügeEmailAdresseHinzu()

        Dim datensatz As ASPEintrag3 = DirectCast(gvAdressen.CurrentItem, ASPEintrag3)
        If datensatz IsNot Nothing Then
            Dim ersteEmailAdresse As String = datensatz.Email
            ' Email is never Nothing for rows built by the loaders, because DBNull becomes "", so
            ' empty addresses reach PrüfeUndFügeAdresseHinzu and get its warning.
            If ersteEmailAdresse IsNot Nothing Then
                If rdbAltatecTo.IsChecked Then
                    ' ++++++++++++++++++++++++++++++++
                    ' Füge Email zu Anschreiben
                    ' ++++++++++++++++++++++++++++++++
                    PrüfeUndFügeAdresseHinzu(ersteEmailAdresse, lbAltatecTo)

                End If
                If rdbAltatecCC.IsChecked Then
                    ' ++++++++++++++++++++++++++++++++
                    ' Füge Email zu Anschreiben
                    ' ++++++++++++++++++++++++++++++++
                    PrüfeUndFügeAdresseHinzu(ersteEmailAdresse, lbAltatecCC)

                End If
                If rdbAltatecBCC.IsChecked Then
                    ' ++++++++++++++++++++++++++++++++
                    ' Füge Email zu Anschreiben
                    ' ++++++++++++++++++++++++++++++++
                    PrüfeUndFügeAdresseHinzu(ersteEmailAdresse, lbAltatecBCC)
                End If
            End If
        End If
    End Sub

    Private Sub EntsperreSprungButtons()
        btnErsterDs.IsEnabled = True
        btnVorherigerDs.IsEnabled = True
        btnNächsterDs.IsEnabled = True
        btnLetzterDs.IsEnabled = True
        menuItemErsterDs.IsEnabled = True
        menuItemVorherigerDs.IsEnabled = True
        menuItemNächsterDs.IsEnabled = True
        menuItemLetzterDs.IsEnabled = True
    End Sub

    Private Sub SperreSprungButtons()
        btnErsterDs.IsEnabled = False
        btnVorherigerDs.IsEnabled = False
        btnNächsterDs.IsEnabled = False
        btnLetzterDs.IsEnabled = False
        menuItemErsterDs.IsEnabled = False
        menuItemVorherigerDs.IsEnabled = False
        menuItemNächsterDs.IsEnabled = False
        menuItemLetzterDs.IsEnabled = False
    End Sub

    ''' <summary>
    ''' The navigation methods move CurrentItem, which raises gvAdressen_SelectionChanged and
    ''' updates the enabled buttons.
    ''' </summary>
    Private Sub ErsterDatensatz()
        If gvAdressen.Items.Count > 0 Then
            gvAdressen.CurrentItem = gvAdressen.Items(0)
        End If
    End Sub

    Private Sub VorherigerDatensatz()
        ' A position of 0 or -1 (no current item) leaves the current row unchanged.
        If gvAdressen.Items.CurrentPosition > 0 Then
            gvAdressen.CurrentItem = gvAdressen.Items(gvAdressen.Items.CurrentPosition - 1)
        End If
    End Sub

    Private Sub NächsterDatensatz()
        ' For example, with 5 rows at position 4, 5 > 5 is false, so the last row stays current.
        If gvAdressen.Items.Count > gvAdressen.Items.CurrentPosition + 1 Then
            gvAdressen.CurrentItem = gvAdressen.Items(gvAdressen.Items.CurrentPosition + 1)
        End If
    End Sub

    Private Sub LetzterDatensatz()
        ' A single row is already both first and last, so the method only moves when there are at
        ' least two rows.
        If gvAdressen.Items.Count > 1 Then
            gvAdressen.CurrentItem = gvAdressen.Items(gvAdressen.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Hides the hit count. It is used when a search yields no rows, because binding Nothing is
    ''' ignored by gvAdressen_DataContextChanged.
    ''' </summary>
    Private Sub VersteckeSuchergebniss()
        ' entferne alte Anzeigetexte
        lblTrefferLabel.Visibility = Windows.Visibility.Hidden
        lblTrefferWert.Visibility = Windows.Visibility.Hidden
        lblTrefferWert.Content = ""
    End Sub

    ''' <summary>
    ''' Turns DBNull into "" so text properties never receive DBNull. Other values are returned as
    ''' they are.
    ''' </summary>
    Private Function KonvertiereLeerenString(ByVal text As Object) As String
        If IsDBNull(text) Then
            Return ""
        Else
            Return text
        End If
    End Function

    ''' <summary>
    ''' Turns DBNull into 0 for the phone, fax and mobile columns. Other values pass through
    ''' unchanged.
    ''' </summary>
    Private Function KonvertiereLeereNummer(ByVal nummer As Object)
        If IsDBNull(nummer) Then
            Return 0
        Else
            Return nummer
        End If
    End Function

    ''' <summary>
    ''' Doubles backslashes and single quotes so user text stays inside the quoted SQL literal it is
    ''' placed in. For example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal wert As String) As String
        Return wert.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds one LIKE condition for each non-empty filter box, with input lowercased and trimmed,
    ''' joins them with AND and appends them to the base query. A blank base query returns Nothing.
    ''' </summary>
    Private Function SetzeSqlZusammen(ByVal grundSql As String) As String
        Dim sqlBefehl As String = grundSql
        Dim whereBedingung As String = "WHERE"
        Dim suchbedingungen As New List(Of String)

        If String.IsNullOrWhiteSpace(grundSql) = True Then
            Return Nothing
        End If

        ' Check die Such Texte und setze die Suchbedingungen zusammen:

        ' Text Firmenbezeichnung 1:
        If String.IsNullOrWhiteSpace(txtFirBe1.Text) = False Then
            ' For example, "Müller " in FB1 and "Anna" in first name give WHERE TRIM(LOWER(FB1))
            ' like '%müller%' AND TRIM(LOWER(ansprechpartner.AnsprechpartnerVorname)) like
            ' '%anna%'.
            suchbedingungen.Add("TRIM(LOWER(FB1)) like '%" & SqlText(txtFirBe1.Text.ToLower.Trim) & "%'")
        End If

        ' Text Firmenbezeichnung 2:
        If String.IsNullOrWhiteSpace(txtFirBe2.Text) = False Then
            suchbedingungen.Add("TRIM(LOWER(FB2)) like '%" & SqlText(txtFirBe2.Text.ToLower.Trim) & "%'")
        End If

        ' Text Matchcode:
        If String.IsNullOrWhiteSpace(txtMatchCode.Text) = False Then
            suchbedingungen.Add("TRIM(LOWER(MatchCode)) like '%" & SqlText(txtMatchCode.Text.ToLower.Trim) & "%'")
        End If

        ' Text Nachname:
        If String.IsNullOrWhiteSpace(txtNachname.Text) = False Then
            suchbedingungen.Add("TRIM(LOWER(ansprechpartner.AnsprechpartnerNachname)) like '%" & SqlText(txtNachname.Text.ToLower.Trim) & "%'")
        End If

        ' Text Vorname:
        If String.IsNullOrWhiteSpace(txtVorname.Text) = False Then
            suchbedingungen.Add("TRIM(LOWER(ansprechpartner.AnsprechpartnerVorname)) like '%" & SqlText(txtVorname.Text.ToLower.Trim) & "%'")
        End If

        ' Text Altatec Nr:
        If String.IsNullOrWhiteSpace(txtAltatecNr.Text) = False Then
            Dim nummer As Long
            ' Numeric input such as "1234" is compared unquoted. Anything that fails Long.TryParse
            ' is escaped and compared as a quoted string.
            If Long.TryParse(txtAltatecNr.Text.Trim, nummer) Then
                suchbedingungen.Add("adressen.ALTATECNummer = " & txtAltatecNr.Text.Trim)
            Else
                suchbedingungen.Add("adressen.ALTATECNummer = '" & SqlText(txtAltatecNr.Text.Trim) & "'")
            End If
        End If

        ' With no conditions, the base query is returned without "WHERE", since a bare WHERE would
        ' be invalid.
        If suchbedingungen.Count = 0 Then
            Return sqlBefehl
        End If

        Return sqlBefehl & whereBedingung & " " & String.Join(" AND ", suchbedingungen)

    End Function

    ''' <summary>
    ''' Rejects blank addresses with a message, and adds the address only if the list does not
    ''' already contain it.
    ''' </summary>
    Private Sub PrüfeUndFügeAdresseHinzu(ByVal emailAdresse As String, ByVal listBoxToAddEmail As ListBox)
        If String.IsNullOrWhiteSpace(emailAdresse) Then
            MsgBox2("Sie können keine leere E-Mail Adresse hinzufügen!", MessageBoxButton.OK, "Leere E-Mail", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Exit Sub
        End If

        Dim EmailAdresseExistiert As Boolean = False
        For Each eintrag As String In listBoxToAddEmail.Items
            If eintrag = emailAdresse Then
                EmailAdresseExistiert = True
                Exit For
            End If
        Next

        If EmailAdresseExistiert = False Then
            ' Füge die Email zur Liste hinzu!
            listBoxToAddEmail.Items.Add(emailAdresse)
        Else
            ' The flag makes sure the Enter that closes this message is not handled as another add
            ' in gvAdressen_KeyUp.
            IsShowingMessageBox = True
            MsgBox2("Sie haben diese E-Mail Adresse bereits hinzugefügt!", MessageBoxButton.OK, "Bereits vorhanden", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End If
    End Sub

#End Region

#Region "Menü Zeugs"

    ''' <summary>
    ''' Dispatches on the Name of the sending Button. Names other than the four listed do nothing.
    ''' </summary>
    Private Sub DatensatzSpringen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' ++++++++++++++++++++++++++++++++
        ' Dies ist das Click event der Buttons die zum springen zwischen Datensätzen benötigt werden.
        ' ++++++++++++++++++++++++++++++++

        Dim quellButton As String = Nothing
        quellButton = CType(sender, Button).Name

        If quellButton IsNot Nothing Then
            If String.IsNullOrWhiteSpace(quellButton) = False Then
                Select Case quellButton
                    Case "btnErsterDs"
                        ErsterDatensatz()
                    Case "btnVorherigerDs"
                        VorherigerDatensatz()
                    Case "btnNächsterDs"
                        NächsterDatensatz()
                    Case "btnLetzterDs"
                        LetzterDatensatz()
                End Select
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Enables or disables the navigation controls from the current position, then scrolls that row
    ''' into view. AnzahlEinträge is the last index and Rückwärts the distance from the end. For
    ''' example, with 5 rows, position 0 gives 4 and 4 (first row), position 4 gives Rückwärts 0
    ''' (last row), and position 2 enables everything.
    ''' </summary>
    Private Sub gvAdressen_SelectionChanged(sender As Object, e As SelectionChangeEventArgs)
        Dim AnzahlEinträge As Integer = gvAdressen.Items.Count - 1
        Dim KlicktePosition As Integer = gvAdressen.Items.CurrentPosition
        Dim Rückwärts As Integer = AnzahlEinträge - KlicktePosition

        ' Zero rows give -1 and one row gives 0, and both disable every navigation control.
        If AnzahlEinträge = 0 Or AnzahlEinträge = -1 Then
            SperreSprungButtons()
        ElseIf AnzahlEinträge = 1 Then
            ' Spezielle Situation: Beide einträge auf einmal sperren!
            If KlicktePosition < AnzahlEinträge Then
                ' With two rows, index 0 is the first row, index 1 the last row, and any other
                ' position (no current item) disables everything.
                SperreErsteZweiButtons()
            ElseIf AnzahlEinträge = KlicktePosition Then
                SperreLetzteZweiButtons()
            Else
                SperreSprungButtons()
            End If
        Else
            ' Rückwärts equals the last index only at position 0.
            If AnzahlEinträge = Rückwärts Then
                SperreErsteZweiButtons()
            ElseIf AnzahlEinträge > 1 And Rückwärts = 0 Then
                SperreLetzteZweiButtons()
            ElseIf AnzahlEinträge > 1 And Rückwärts >= 1 Then
                EntsperreSprungButtons()
            End If
        End If

        ' scroll the current item into view!
        gvAdressen.BringIndexIntoView(gvAdressen.Items.CurrentPosition)
    End Sub

    Private Sub gvAdressen_KeyUp(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Swallows the Enter that dismissed a message box. Otherwise Enter in the grid adds
            ' the current row's address.
            If IsShowingMessageBox Then
                IsShowingMessageBox = False
                Exit Sub
            Else
                FügeEmailAdresseHinzu()
            End If
        End If
    End Sub

    Private Sub gvAdressen_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        FügeEmailAdresseHinzu()
    End Sub

    ''' <summary>
    ''' Writes "0" when checked and "-1" when cleared. The constructor reads this value on the next
    ''' open, so the current window is unaffected.
    ''' </summary>
    Private Sub cbTabelleBeimStartFüllen_Clicked(sender As Object, e As RoutedEventArgs)

        If cbTabelleBeimStartFüllen.IsChecked Then
            WriteReg("altatecOutlookAddInTabelleBeiStartFüllen", "0")
        Else
            WriteReg("altatecOutlookAddInTabelleBeiStartFüllen", "-1")
        End If
    End Sub

    ''' <summary>
    ''' Updates the hit count whenever a new collection is bound. A Nothing value is ignored, so
    ''' hiding the labels is left to VersteckeSuchergebniss.
    ''' </summary>
    Private Sub gvAdressen_DataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        Dim elements As ObjectModel.ObservableCollection(Of ASPEintrag3) = e.NewValue

        ' Wird ausgelöst wenn das grid zum ersten mal angezeigt wird
        ' um in den result Count Label den wert 0 anzuzeigen.
        ' Das muss hiern geprüft werden - nach der Übergabe der Daten ans UI!
        If elements IsNot Nothing Then
            Dim treffer As Integer = elements.Count
            ' With hits, the count is shown and the grid scrolls back to the first row. An empty
            ' collection hides the count.
            If treffer > 0 Then
                lblTrefferLabel.Visibility = Windows.Visibility.Visible
                lblTrefferWert.Visibility = Windows.Visibility.Visible

                lblTrefferWert.Content = treffer
                gvAdressen.ItemsSource = elements
                gvAdressen.BringIndexIntoView(0)
            Else
                lblTrefferLabel.Visibility = Windows.Visibility.Hidden
                lblTrefferWert.Visibility = Windows.Visibility.Hidden
                gvAdressen.ItemsSource = elements
                lblTrefferWert.Content = ""
            End If
        End If

    End Sub

    Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
        Dim IsShiftDown As Boolean = (Keyboard.IsKeyDown(Key.LeftShift) Or Keyboard.IsKeyDown(Key.RightShift))

        ' The Shift combinations are tested first, so Shift+F3 and Shift+F4 navigate, while plain
        ' F3 cancels and plain F4 confirms. The event is not marked handled, so the keys also
        ' reach the focused control.
        If e.Key = Key.F1 And IsShiftDown = True Then
            ErsterDatensatz()
        ElseIf e.Key = Key.F2 And IsShiftDown = True Then
            VorherigerDatensatz()
        ElseIf e.Key = Key.F3 And IsShiftDown = True Then
            NächsterDatensatz()
        ElseIf e.Key = Key.F4 And IsShiftDown = True Then
            LetzterDatensatz()
        ElseIf e.Key = Key.F3 Then
            Abbrechen()
        ElseIf e.Key = Key.F4 Then
            Weiter()
        ElseIf e.Key = Key.F6 Then
            LadeErgebnisseInUI(SetzeSqlZusammen(SqlASP))
        ElseIf e.Key = Key.F7 Then
            FügeEmailAdresseHinzu()
        ElseIf e.Key = Key.Escape Then
            Abbrechen()
        End If
    End Sub


    ''' <summary>
    ''' Saves the current window state under the key that the constructor restores from.
    ''' </summary>
    Private Sub FensterPositionSpeichern_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs)
        WinHelp.SpeichereFensterParameter()
        MsgBox2("Die Fensterposition wurde gespeichert.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' The menu item's Name is stored as the jump field and focused immediately, so each item's
    ''' Name must match a case in FokussiereSpungfeld.
    ''' </summary>
    Private Sub Sprungfelder_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs)

        Dim menu As RadMenuItem = CType(sender, RadMenuItem)
        If menu IsNot Nothing Then
            Dim feldName As String = menu.Name
            If String.IsNullOrWhiteSpace(feldName) = False Then
                WriteReg("altatecOutlookAddInSprungfeld", feldName)
                FokussiereSpungfeld(feldName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the stored layout is reset. AdressSuchSpaltenPos in memory keeps the old value, so the
    ''' current window keeps its columns until reopened.
    ''' </summary>
    Private Sub btnLöscheTabellenLayout_Click(sender As Object, e As RoutedEventArgs)
        WriteReg("altatecOutlookAddInTableLayout", AdressSuchSpaltenPosDefault)
        MsgBox2("Die Tabellenkonfiguration wurde auf den Standard zurückgesetzt." & Environment.NewLine &
                "Diese Änderung wird erst mit dem Neustart dieser Form wirksam!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' Persists the layout that Spaltenverändert last read from the grid.
    ''' </summary>
    Private Sub btnSpeicherTabellenKonfig_Click(sender As Object, e As RoutedEventArgs)
        If GridViewHilfe IsNot Nothing Then
            GridViewHilfe.SpeichereInReg()
        End If
    End Sub

    ''' <summary>
    ''' Semicolon-separated entries, each with three pipe-separated parts, one entry per grid
    ''' column. This is the layout used when none is stored.
    ''' </summary>
    Private AdressSuchSpaltenPosDefault As String = "enr|0|67;fb11|1|127;anre|2|56;vorn|3|63;nachn|4|76;email|5|144;tele|6|72;fax|7|71;mobi|8|88;abte|9|93;funk|10|137;matc|11|74;fb22|12|131"
    ''' <summary>
    ''' The stored layout string, read in the constructor and applied to the columns in
    ''' gvAdressen_Loaded.
    ''' </summary>
    Private AdressSuchSpaltenPos As String = Nothing
    ''' <summary>
    ''' True only when the stored start flag is "0". It drives both the checkbox state and the
    ''' binding in the Loaded handler.
    ''' </summary>
    Private TabellBeiStartFüllen As Boolean = False

    ''' <summary>
    ''' Holds the column list that gvAdressen_Loaded applies and that Spaltenverändert refreshes
    ''' after the user moves or resizes columns.
    ''' </summary>
    Private GridViewHilfe As GridViewHelper = Nothing

    ''' <summary>
    ''' Starts True so column events raised while the grid is built and the saved layout is applied
    ''' do not overwrite the layout being loaded.
    ''' </summary>
    Private IsLoadingAdressen As Boolean = True

    ''' <summary>
    ''' Applies the stored order and width to each grid column whose Name matches an entry exactly.
    ''' Columns with no matching entry keep their XAML settings.
    ''' </summary>
    Private Sub gvAdressen_Loaded(sender As Object, e As RoutedEventArgs)
        IsLoadingAdressen = True

        ' Lade die Konfig und ändere die Spaltenbreite und anzeigeReihenfolge

        ' Lade die Tabellenkonfiguration:
        GridViewHilfe.TabelleEinlesen(AdressSuchSpaltenPos)

        Try
            If GridViewHilfe.Liste.Count > 0 Then
                For Each column As Telerik.Windows.Controls.GridViewColumn In gvAdressen.Columns
                    For Each Eintrag As GridViewColumnHolder In GridViewHilfe.Liste
                        ' String.Compare without an ignore-case flag is case-sensitive, unlike the
                        ' = comparisons elsewhere under Option Compare Text.
                        If String.Compare(column.Name, Eintrag.Name) = 0 Then
                            ' Wende die Konfig an:
                            column.DisplayIndex = Eintrag.DisplayIndex
                            column.Width = New GridViewLength(Eintrag.Breite)
                            Exit For
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            MsgBox2(ex.Message, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End Try

        IsLoadingAdressen = False
    End Sub

    ''' <summary>
    ''' Ignored while the layout is being applied. Afterwards, every user reorder refreshes the
    ''' in-memory layout.
    ''' </summary>
    Private Sub gvAdressen_ColumnDisplayIndexChanged(sender As Object, e As GridViewColumnEventArgs)
        If IsLoadingAdressen = True Then Exit Sub
        ' Hier muss man die Tabellendaten einlesen:
        Spaltenverändert(sender)
    End Sub

    Private Sub gvAdressen_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs)
        If IsLoadingAdressen = True Then Exit Sub
        ' Hier muss man die Tabellendaten einlesen:
        Spaltenverändert(sender)
    End Sub

    ''' <summary>
    ''' Re-reads the whole grid's columns into GridViewHilfe. Nothing is stored until
    ''' btnSpeicherTabellenKonfig_Click runs.
    ''' </summary>
    Private Sub Spaltenverändert(ByVal tabelle As RadGridView)
        If tabelle IsNot Nothing Then
            GridViewHilfe.TabelleEinlesen(tabelle)
        End If
    End Sub

    ''' <summary>
    ''' Delete removes the selected address from whichever target list raised the event. With
    ''' nothing selected, it does nothing.
    ''' </summary>
    Private Sub EntferneAdresse(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            Dim listbox As ListBox = DirectCast(sender, System.Windows.Controls.ListBox)
            If listbox IsNot Nothing Then
                If listbox.SelectedItem IsNot Nothing Then
                    listbox.Items.Remove(listbox.SelectedItem)
                End If
            End If
        End If
    End Sub

End Class
