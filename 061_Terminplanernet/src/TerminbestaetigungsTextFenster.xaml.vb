' Edits the German and English appointment-confirmation texts stored in the registry as 20
' numbered lines plus a subject per language. The constructor seeds a language's keys when they
' are absent. Loading the combo selects its first entry, and each selection change reads that
' language's lines into TextZeile objects bound to the list. Confirming via button or F4 writes
' the edited objects back under the same keys. Cancel or F3 closes without saving.
Option Compare Text

Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex
Imports Telerik.Windows.Controls

Partial Public Class TerminbestaetigungsTextFenster


  ''' <summary>
  ''' Backing list for TextListe; it is rebuilt on each language load and read back, in order, when
  ''' saving.
  ''' </summary>
  Private textZeilen As New List(Of TextZeile)
  ''' <summary>
  ''' Sticky across loads: once any line read has text, it stays True for the window's lifetime.
  ''' </summary>
  Private registryIsNotEmpty As Boolean = False
  Private farben As AltatecFarben

#Region "Konstruktur"
  Sub New()
    ' getREG returns the given default for an absent key, so getting the marker back means the
    ' first German line was never stored and the German set is seeded.
    If "xXleerXx".Equals(getREG("TBT01", "xXleerXx")) Then
      registrieInitialisieren()
    End If
    If "xXleerXx".Equals(getREG("ETBT01", "xXleerXx")) Then
      registrieInitialisieren_E()
    End If
    farben = New AltatecFarben
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
  End Sub
#End Region

#Region "Laden der Textzeilen"
  Private Sub LadeTextAusRegistry()
    Dim sprache As String = ""
    Dim regValue As String = ""
    Dim lfdNummer As String
    Dim regText As String = ""

    textZeilen.Clear()

    'Sprache bestimmen und Standardtexte füllen
    Select Case cbSprache.SelectedValue
      Case "Deutsch"
        sprache = "TBT"
        regValue = "TBBetreff"
        txtFirst.Text = "Sehr geehrter Herr XYZ,"

      Case "Englisch"
        sprache = "ETBT"
        regValue = "ETBBetreff"
        txtFirst.Text = "Dear Mr XYZ,"

    End Select

    ' Keys carry a two-digit number: i = 7 gives "07" and key "TBT07", while i = 12 gives "12";
    ' the 20 slots match the 20 lines the seeding routines write.
    For i As Integer = 1 To 20
      lfdNummer = String.Empty
      If i < 10 Then
        lfdNummer += "0" & i
      Else
        lfdNummer &= i
      End If
      regText = getREG(sprache & lfdNummer, "")
      textZeilen.Add(New TextZeile() With {.MeinText = regText})
      registryIsNotEmpty = registryIsNotEmpty Or Not String.IsNullOrEmpty(regText)
    Next

    ' Clearing first forces the list to rebind, since reassigning the same List instance would not
    ' refresh the displayed items.
    TextListe.ItemsSource = Nothing
    TextListe.ItemsSource = textZeilen
    BetreffTextBox.Text = getREG(regValue, "")

    ' Writes the German defaults; those texts appear only on the next load, as the list above is
    ' already bound.
    If Not registryIsNotEmpty Then
      registrieInitialisieren()
    End If
  End Sub
#End Region


#Region "Speichern der Textzeilen"
  Private Sub SpeichereTextInRegistry()
    Dim sprache As String = String.Empty
    Dim regValue As String = "TBBetreff"

    Select Case cbSprache.SelectedValue
      Case "Deutsch"
        sprache = "TBT"

      Case "Englisch"
        sprache = "ETBT"
        regValue = "ETBBetreff"

    End Select

    Dim j As Short = 1
    ' Needs LadeTextAusRegistry to have bound a List(Of TextZeile); lines are renumbered from 01
    ' in list order, overwriting the keys they were read from.
    For Each zeile As TextZeile In CType(TextListe.ItemsSource, List(Of TextZeile))
      Dim lfdNummer As String = String.Empty
      If j < 10 Then
        lfdNummer += "0" & j
      Else
        lfdNummer &= j
      End If
      WriteReg(sprache & lfdNummer, zeile.MeinText)
      j += 1
    Next

    WriteReg(regValue, BetreffTextBox.Text)

  End Sub
#End Region

#Region "Buttons"
  Private Sub AbbruchButton_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
    Me.Close()
  End Sub
  Private Sub WeiterButton_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
    SpeichereTextInRegistry()
    Me.Close()
  End Sub
#End Region

#Region "Eventbehandlung"
  ''' <summary>
  ''' Keyboard shortcuts mirroring the buttons: F3 closes without saving, F4 saves then closes.
  ''' </summary>
  Private Sub Window_KeyUp(sender As Object, e As KeyEventArgs)
    Select Case e.Key
      Case Key.F3
        ' Abbruch
        Me.Close()
      Case Key.F4
        ' Eingabe weiter
        SpeichereTextInRegistry()
        Me.Close()
    End Select
  End Sub
#End Region

#Region "Registry Schreiben / Initialisieren"
  ''' <summary>
  ''' Shared, so it runs without a window instance; it overwrites TBT01 to TBT20 and TBBetreff with
  ''' the German defaults.
  ''' </summary>
  Public Shared Sub registrieInitialisieren()
    Dim listText As New List(Of String)

    ' Deutsch
    listText.Add("wir möchten Ihnen hiermit den Termin")
    ' The @@...@@ tokens are stored literally; nothing here substitutes them.
    listText.Add("am @@Tag1@@ von @@Zeit1@@ bis @@Zeit2@@")
    listText.Add("bestätigen.")
    listText.Add("")
    listText.Add("Sollten Sie diesen Termin nicht wahrnehmen können, bitten wir Sie uns dies kurz mitzuteilen.")
    listText.Add("")
    listText.Add("Mit freundlichen Grüßen")
    listText.Add("")
    listText.Add("i.A. @@Anwender@@")
    ' Company details are copied from the registry at seeding time, so later changes to them do
    ' not reach texts already seeded.
    listText.Add(getREG("FirmaFB1", ""))  'Firma
    listText.Add("")
    listText.Add(getREG("FirmaStrasse", "")) 'Strasse
    listText.Add(getREG("FirmaPLZ", "") & " " & getREG("FirmaOrt", "")) 'PLZ und Ort
    listText.Add("Telefon: " & Chr(9) & "@@AnwenderTel@@") 'Telefon
    listText.Add("Telefax: " & Chr(9) & "@@AnwenderFax@@") 'Fax
    listText.Add("Mobil: " & Chr(9) & "@@AnwenderMobil@@") 'Mobil
    listText.Add("Email: " & Chr(9) & "@@AnwenderEmail@@") 'Mail-Adresse
    listText.Add("Internet: " & Chr(9) & getREG("FirmaURL", "")) 'Internet-Adresse
    listText.Add("")
    listText.Add("")

    Dim i As Short = 1
    For Each item As String In listText
      Dim lfdNummer As String = String.Empty
      If i < 10 Then
        lfdNummer += "0" & i
      Else
        lfdNummer &= i
      End If
      WriteReg("TBT" & lfdNummer, item)
      i += 1
    Next
    WriteReg("TBBetreff", "Terminbestätigung")

  End Sub

  ''' <summary>
  ''' English counterpart writing ETBT01 to ETBT20 and ETBBetreff; its layout also has 20 entries,
  ''' so every slot is filled.
  ''' </summary>
  Public Shared Sub registrieInitialisieren_E()
    Dim listText As New List(Of String)

    ' Englisch
    listText.Add("we want to confirm your appointment")
    listText.Add("on @@Tag1@@ from @@Zeit1@@ to @@Zeit2@@.")
    listText.Add("")
    listText.Add("")
    listText.Add("If you can not attend to this appointment, please let us know.")
    listText.Add("")
    listText.Add("Yours sincerely")
    listText.Add("")
    listText.Add("p.p. @@Anwender@@")
    listText.Add(getREG("FirmaFB1", ""))  'Firma
    listText.Add("")
    listText.Add(getREG("FirmaStrasse", "")) 'Strasse
    listText.Add(getREG("FirmaPLZ", "") & " " & getREG("FirmaOrt", "")) 'PLZ und Ort
    listText.Add("Telefon: " & Chr(9) & "@@AnwenderTel@@") 'Telefon
    listText.Add("Telefax: " & Chr(9) & "@@AnwenderFax@@") 'Fax
    listText.Add("Mobil: " & Chr(9) & "@@AnwenderMobil@@") 'Mobil
    listText.Add("Email: " & Chr(9) & "@@AnwenderEmail@@") 'Mail-Adresse
    listText.Add("Internet: " & Chr(9) & getREG("FirmaURL", "")) 'Internet-Adresse
    listText.Add("")
    listText.Add("")


    Dim i As Short = 1
    For Each item As String In listText
      Dim lfdNummer As String = String.Empty
      If i < 10 Then
        lfdNummer += "0" & i
      Else
        lfdNummer &= i
      End If
      WriteReg("ETBT" & lfdNummer, item)
      i += 1
    Next
    WriteReg("ETBBetreff", "Appointment Confirmation")

  End Sub
#End Region

  Private Sub cbSprache_Loaded(sender As Object, e As RoutedEventArgs) Handles cbSprache.Loaded

    Dim spachen As String() = {"Deutsch", "Englisch"}

    cbSprache.ItemsSource = spachen
    ' Setting the index raises SelectionChanged, which performs the first load, of the German
    ' texts.
    cbSprache.SelectedIndex = 0

  End Sub

  Private Sub cbSprache_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cbSprache.SelectionChanged
    LadeTextAusRegistry()
  End Sub

  ''' <summary>
  ''' Wraps each line in an object so the list binds to and edits a property rather than an
  ''' immutable string.
  ''' </summary>
  Public Class TextZeile
    Public Property MeinText As String
  End Class


End Class
