' Loads a colour scheme and applies it to Windows Forms controls. The constructor reads settings
' through eReg.GetReg with dDB and fills the public colour fields from a fixed preset or from
' per-colour settings. A 256-colour palette can then override them, a yellow background can be
' swapped in, and a headline image file is looked up. SetColorToControls walks a control tree and
' paints each control from those fields, so the object must be constructed first.
Imports System.IO
Imports cyveDor.Database
Imports cyveDor.modGlobal

Namespace Style
Public Class eColors

    ''' <summary>
    ''' True forces the fixed reduced palette set after the Select, overriding whatever scheme the
    ''' Farbe setting chose.
    ''' </summary>
    Public gFarben256 As Boolean
    Public gXPStyleJN As Boolean
    ''' <summary>
    ''' Guards the loading block in the constructor and starts False for each new instance.
    ''' </summary>
    Public gFarbenSchonGeladen As Boolean

    Public gEMISBC As Color ' Background Color altaTec
    Public gEMISFC As Color ' Foreground Color altaTec
    Public gEMISTBC As Color ' TextBox Background Color
    Public gEMISBCHauptForm As Color ' Background Color altaTec Hauptfenster
    Public gEMISTBCGelb As Color ' TextBox klein mit Textauweitung Gelb
    Public gEMISTBCBlau As Color ' Textbox, z.B. ePAT_Suche
    Public gEMISBCGridEven As Color ' BackGround Heller JN
    Public gEMISBCTitleBack As Color ' BackGround Color altaTec TitleBar
    ''' <summary>
    ''' Holds a headline image path found in ePath.WAV, an empty string if none exists, or Nothing
    ''' when the lookup was skipped.
    ''' </summary>
    Public gHeadLineGrafik As String ' Grüner Schriftzug altaTec

    Public gEMISTBCAktiv As Color ' TextBackColor aktives Textfeld

    Public gALTATECBtnBCVon As Color ' Button Background Color "von"
    Public gALTATECBtnBCBis As Color ' Button Background Color "bis"
    Public gALTATECBtnBorder As Color ' Button Border
    Public gALTATECBtnBorderHover As Color ' Button Border hover

    ''' <summary>
    ''' OhneSetDefault skips only the headline image lookup. GelberHintergrundJN replaces the
    ''' background after both the scheme and the 256-colour override, so it wins over them.
    ''' </summary>
    Public Sub New(ByVal dDB As eDatenbank, Optional ByVal bTextXPStyle As Boolean = False, Optional ByVal OhneSetDefault As Boolean = False, Optional ByVal GelberHintergrundJN As Boolean = False)

        ' The flag is set before any setting is read, so it stays True even if a GetReg call below
        ' throws part way through.
        If gFarbenSchonGeladen = False Then

            gFarbenSchonGeladen = True

            ' The value converts implicitly to Boolean, so "0" reads as False and "1" as True.
            gFarben256 = eReg.GetReg("F256", "0", dDB, False, "")
            ' The second key is consulted only when F256 is off, and only an exact "1" counts as
            ' on.
            If gFarben256 = False Then gFarben256 = CBool(IIf(eReg.GetReg("Farben256JN", "0", dDB, False, "") = "1", True, False))

            gXPStyleJN = eReg.GetReg("XPStyle", "1", dDB, False, "")

            ' The default "0" matches no case and falls to Case Else. FromWin32 reads red from the
            ' low byte and blue from the third byte, so the decimal values are BGR ordered.
            Select Case eReg.GetReg("Farbe", "0", dDB, False, "")

                Case "1"
                    gEMISFC = ColorTranslator.FromWin32(8388608)
                    ' Negative values have the high bit set, which FromWin32 treats as a Windows
                    ' system colour index rather than RGB, so this follows the desktop theme.
                    gEMISBC = ColorTranslator.FromWin32(-2147483633)
                    gEMISTBC = ColorTranslator.FromWin32(-2147483633)
                    gEMISBCGridEven = ColorTranslator.FromWin32(-2147483633)

                    gEMISBCHauptForm = ColorTranslator.FromWin32(15191989)
                    gEMISTBCBlau = ColorTranslator.FromWin32(15324092)
                    gEMISTBCGelb = ColorTranslator.FromWin32(14811135)
                    ' The title bar follows the main window colour in every fixed preset; only
                    ' Case "5" reads it separately.
                    gEMISBCTitleBack = gEMISBCHauptForm

                    gEMISTBCAktiv = ColorTranslator.FromWin32(12119806)

                    ' The button start colour copies this preset's background, while the end
                    ' colour and border take the main window colour.
                    gALTATECBtnBCVon = gEMISBC
                    gALTATECBtnBCBis = gEMISBCHauptForm
                    gALTATECBtnBorder = gEMISBCHauptForm
                    gALTATECBtnBorderHover = ColorTranslator.FromWin32(&H80FF)

                Case "2"
                    gEMISFC = ColorTranslator.FromWin32(8388608)
                    gEMISBC = ColorTranslator.FromWin32(14737632)
                    gEMISTBC = ColorTranslator.FromWin32(14737632)
                    gEMISBCGridEven = ColorTranslator.FromWin32(-2147483633)

                    gEMISBCHauptForm = ColorTranslator.FromWin32(15191989)

                    gEMISTBCBlau = ColorTranslator.FromWin32(15324092)
                    gEMISTBCGelb = ColorTranslator.FromWin32(14811135)
                    gEMISBCTitleBack = gEMISBCHauptForm

                    gEMISTBCAktiv = ColorTranslator.FromWin32(12119806)

                    gALTATECBtnBCVon = gEMISBC
                    gALTATECBtnBCBis = gEMISBCHauptForm
                    gALTATECBtnBorder = gEMISBCHauptForm
                    gALTATECBtnBorderHover = ColorTranslator.FromWin32(&H80FF)

                Case "3"
                    gEMISFC = ColorTranslator.FromWin32(8388608)
                    gEMISBC = ColorTranslator.FromWin32(14286839)
                    gEMISTBC = ColorTranslator.FromWin32(14286839)
                    gEMISBCGridEven = ColorTranslator.FromWin32(15663095)

                    gEMISBCHauptForm = ColorTranslator.FromWin32(15191989)

                    gEMISTBCBlau = ColorTranslator.FromWin32(15324092)
                    gEMISTBCGelb = ColorTranslator.FromWin32(14811135)
                    gEMISBCTitleBack = gEMISBCHauptForm

                    gEMISTBCAktiv = ColorTranslator.FromWin32(12119806)

                    gALTATECBtnBCVon = gEMISBC
                    gALTATECBtnBCBis = gEMISBCHauptForm
                    gALTATECBtnBorder = gEMISBCHauptForm
                    gALTATECBtnBorderHover = ColorTranslator.FromWin32(&H80FF)

                Case "4"
                    ' No colours are set here; the 256-colour block below supplies them all.
                    gFarben256 = True

                Case "5"
                    ' Each colour has its own setting, and the defaults equal the Case Else values
                    ' except for ALTATECBtnBCVon.
                    gEMISFC = ColorTranslator.FromWin32(eReg.GetReg("EMISFC", "8388608", dDB, False, ""))
                    gEMISBC = ColorTranslator.FromWin32(eReg.GetReg("EMISBC", "16247521", dDB, False, ""))
                    gEMISTBC = ColorTranslator.FromWin32(eReg.GetReg("EMISTBC", "16512240", dDB, False, ""))
                    gEMISBCGridEven = ColorTranslator.FromWin32(eReg.GetReg("EMISBCGridEven", "15916240", dDB, False, ""))

                    gEMISBCHauptForm = ColorTranslator.FromWin32(eReg.GetReg("EMISBCHauptForm", "15191989", dDB, False, ""))

                    gEMISTBCBlau = ColorTranslator.FromWin32(eReg.GetReg("EMISTBCBlau", "15324092", dDB, False, ""))
                    gEMISTBCGelb = ColorTranslator.FromWin32(eReg.GetReg("EMISTBCGelb", "14811135", dDB, False, ""))
                    gEMISBCTitleBack = ColorTranslator.FromWin32(eReg.GetReg("EMISBCTitleBack", "15191989", dDB, False, ""))

                    gEMISTBCAktiv = ColorTranslator.FromWin32(eReg.GetReg("EMISTBCAktiv", "12119806", dDB, False, ""))

                    ' Unlike the presets, this value is not taken from gEMISBC, and its default is
                    ' scheme 2's background.
                    gALTATECBtnBCVon = ColorTranslator.FromWin32(eReg.GetReg("ALTATECBtnBCVon", "14737632", dDB, False, ""))
                    gALTATECBtnBCBis = ColorTranslator.FromWin32(eReg.GetReg("ALTATECBtnBCBis", "15191989", dDB, False, ""))
                    gALTATECBtnBorder = ColorTranslator.FromWin32(eReg.GetReg("ALTATECBtnBorder", "15191989", dDB, False, ""))
                    gALTATECBtnBorderHover = ColorTranslator.FromWin32(eReg.GetReg("ALTATECBtnBorderHover", "33023", dDB, False, ""))

                Case Else
                    gEMISFC = ColorTranslator.FromWin32(8388608)
                    gEMISBC = ColorTranslator.FromWin32(16247521)
                    gEMISTBC = ColorTranslator.FromWin32(16512240)
                    gEMISBCGridEven = ColorTranslator.FromWin32(15916240)

                    gEMISBCHauptForm = ColorTranslator.FromWin32(15191989)

                    gEMISTBCBlau = ColorTranslator.FromWin32(15324092)
                    gEMISTBCGelb = ColorTranslator.FromWin32(14811135)
                    gEMISBCTitleBack = gEMISBCHauptForm

                    gEMISTBCAktiv = ColorTranslator.FromWin32(12119806)

                    gALTATECBtnBCVon = gEMISBC
                    gALTATECBtnBCBis = gEMISBCHauptForm
                    gALTATECBtnBorder = gEMISBCHauptForm
                    gALTATECBtnBorderHover = ColorTranslator.FromWin32(&H80FF)
            End Select

            ' This runs after the Select, so it overwrites every colour field whether the flag
            ' came from F256, Farben256JN or Farbe "4".
            If gFarben256 Then

                gEMISFC = ColorTranslator.FromWin32(8388608)

                gEMISBC = ColorTranslator.FromWin32(12632256) 'Background Color altaTec
                gEMISTBC = ColorTranslator.FromWin32(12632256) 'TextBox Background Color

                gEMISBCHauptForm = ColorTranslator.FromWin32(8421504) 'Background Color altaTec Hauptfenster

                gEMISBCGridEven = ColorTranslator.FromWin32(8421504) 'BackGround Heller JN

                gEMISTBCBlau = ColorTranslator.FromWin32(16776960)
                gEMISTBCGelb = ColorTranslator.FromWin32(8454143)
                gEMISBCTitleBack = ColorTranslator.FromWin32(8421504) 'BackGround Color altaTec TitleBar

                gEMISTBCAktiv = ColorTranslator.FromWin32(65535) 'TextBackColor aktives Textfeld

                gALTATECBtnBCVon = ColorTranslator.FromWin32(126322569) 'Button Background Color "von"
                gALTATECBtnBCBis = ColorTranslator.FromWin32(12632256) 'Button Background Color "bis"
                gALTATECBtnBorder = ColorTranslator.FromWin32(8388608)
                gALTATECBtnBorderHover = ColorTranslator.FromWin32(128)

            End If

            'Verarztung Eingabe Ampel
            If GelberHintergrundJN Then
                ' Only the general background changes. Colours copied from gEMISBC earlier, such
                ' as gALTATECBtnBCVon, keep the preset value because Color is a structure.
                gEMISBC = ColorTranslator.FromWin32(12648447)
            End If

            ' When OhneSetDefault is True, gHeadLineGrafik is not touched and keeps its default of
            ' Nothing.
            If Not OhneSetDefault Then

                gHeadLineGrafik = ""
                ' Later checks overwrite earlier ones, so gif beats bmp and bmp beats jpg. Each
                ' name is appended to ePath.WAV without a separator, so WAV must end with one.
                If Directory.Exists(ePath.WAV) Then
                    If File.Exists(ePath.WAV & "headline.jpg") Then gHeadLineGrafik = ePath.WAV & "headline.jpg"
                    If File.Exists(ePath.WAV & "headline.bmp") Then gHeadLineGrafik = ePath.WAV & "headline.bmp"
                    If File.Exists(ePath.WAV & "headline.gif") Then gHeadLineGrafik = ePath.WAV & "headline.gif"
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' A child that has its own controls goes to a nested call, which colours its contents and then
    ''' the child itself. A leaf is coloured directly. With bSubContainerAlso False, child
    ''' containers are coloured but their contents are not. oContainer is late bound and must expose
    ''' Controls.
    ''' </summary>
    Public Sub SetColorToControls(ByVal oContainer As Object, Optional ByVal bSubContainerAlso As Boolean = True)

        If IsNothing(oContainer) = False Then

            For Each oControl As Control In oContainer.Controls

                If bSubContainerAlso = True AndAlso oControl.Controls.Count > 0 Then

                    SetColorToControls(oControl, True)

                Else

                    SetColorToControl(oControl)

                End If

            Next

            ' The container is painted after its children, and each recursive call reaches this
            ' line for its nested container.
            SetColorToControl(oContainer)

        End If

    End Sub

    ''' <summary>
    ''' Matching uses TypeName, the exact runtime class name. A subclass such as a designer-made
    ''' form reports its own name and is left unchanged, as is any type that is not listed.
    ''' </summary>
    Private Sub SetColorToControl(ByVal oContainer As Object)

        Select Case TypeName(oContainer)

            Case "TextBox"
                ' Text boxes get a fixed colour, not gEMISTBC, and keep their fore colour.
                oContainer.BackColor = Color.AliceBlue

            Case "CheckBox"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "ProgressBar"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "Form"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "RadioButton"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "TabControl"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "GroupBox"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "Panel"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            Case "Label"
                oContainer.BackColor = gEMISBC
                oContainer.ForeColor = gEMISFC

            ' Buttons become flat. The hover colour is fixed, and the pressed colour uses
            ' gALTATECBtnBCBis.
            Case "Button"
                Dim oButton As Button
                ' TypeName already matched "Button", so the cast succeeds and gives typed access
                ' to FlatAppearance.
                oButton = DirectCast(oContainer, Button)

                oButton.BackColor = gEMISBC
                oButton.ForeColor = gEMISFC
                ' The FlatAppearance border and mouse colours take effect only in Flat style.
                oButton.FlatStyle = FlatStyle.Flat
                oButton.FlatAppearance.BorderColor = gALTATECBtnBorder
                oButton.FlatAppearance.BorderSize = 1
                oButton.FlatAppearance.MouseDownBackColor = gALTATECBtnBCBis
                oButton.FlatAppearance.MouseOverBackColor = Color.AliceBlue
                oButton.ImageAlign = ContentAlignment.MiddleLeft
                oButton.TextImageRelation = TextImageRelation.ImageBeforeText

        End Select

    End Sub

End Class
End Namespace
