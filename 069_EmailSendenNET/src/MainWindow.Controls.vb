' Declares the WithEvents control fields that MainWindow uses for its text formatting, colour,
' alignment, list, media, language and addressing controls. Because each field is WithEvents, any
' Handles clause in the class that names it is attached when the field is assigned and detached
' when it is reassigned or set to Nothing. Every field starts as Nothing, so no member may read
' one before it is assigned.
Imports System.Windows.Markup
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports System.Windows
Imports System.Windows.Threading
Imports brinoFen.GardeBex
Imports EmailSenden.NET.Controls
Imports brinoFen
Imports System.Windows.Markup.XamlReader

Partial Public Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Friend scope lets other code in the assembly reach these buttons, and changing a field's
    ''' type breaks any Handles clause that names an event the new type lacks.
    ''' </summary>
    Friend WithEvents btnFormatItalic As LantelixCommandButtonWithIcon
    Friend WithEvents btnFormatUnderline As LantelixCommandButtonWithIcon
    Friend WithEvents btnStrikeThrough As LantelixCommandButtonWithIcon
    Friend WithEvents btnSubscript As LantelixCommandButtonWithIcon
    Friend WithEvents btnSuperscript As LantelixCommandButtonWithIcon
    Friend WithEvents btnClearFormatting As LantelixCommandButtonWithIcon
    Friend WithEvents btnHighlight As LantelixCommandButtonWithIcon
    ''' <summary>
    ''' The colour buttons are Telerik RadButtons, not LantelixCommandButtonWithIcon, so their
    ''' handlers work with RadButton's events and members.
    ''' </summary>
    Friend WithEvents btnLeadingColor1 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor2 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor3 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor4 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor5 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnAlignLeft As LantelixCommandButtonWithIcon
    Friend WithEvents btnAlignCenter As LantelixCommandButtonWithIcon
    Friend WithEvents btnAlignRight As LantelixCommandButtonWithIcon
    Friend WithEvents btnHorizontalRule As LantelixCommandButtonWithIcon
    Friend WithEvents btnOrderedList As LantelixCommandButtonWithIcon
    Friend WithEvents btnUnorderedList As LantelixCommandButtonWithIcon
    Friend WithEvents btnProjectNumber As LantelixCommandButtonWithIcon
    Friend WithEvents btnKundeOeffnen As LantelixCommandButtonWithIcon
    Friend WithEvents btnAutoText As LantelixCommandButtonWithIcon
    Friend WithEvents btnResubmission As LantelixCommandButtonWithIcon
    Friend WithEvents btnSpellCheck As LantelixCommandButtonWithIcon
    Friend WithEvents btnReadReply As LantelixCommandButtonWithIcon
    Friend WithEvents btnTranslate As LantelixCommandButtonWithIcon
    Friend WithEvents btnHilfe As LantelixCommandButtonWithIcon
    Friend WithEvents btnTable As LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddFile As LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddLink As LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddImage As LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddVideo As LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddSymbol As LantelixCommandButtonWithIcon
    ''' <summary>
    ''' The EN, DE and FR toggles are RadRibbonToggleButton fields, so their handlers use that
    ''' control's events and members rather than those of LantelixCommandButtonWithIcon.
    ''' </summary>
    Friend WithEvents tgl_btn_EN As Telerik.Windows.Controls.RadRibbonToggleButton
    Friend WithEvents tgl_btn_DE As Telerik.Windows.Controls.RadRibbonToggleButton
    Friend WithEvents tgl_btn_FR As Telerik.Windows.Controls.RadRibbonToggleButton
    ''' <summary>
    ''' Reading popAddresses or lbxAddresses before assignment raises NullReferenceException, as
    ''' with every field here.
    ''' </summary>
    Friend WithEvents popAddresses As System.Windows.Controls.Primitives.Popup
    Friend WithEvents lbxAddresses As System.Windows.Controls.ListBox
    ''' <summary>
    ''' The To, CC and BCC addressee buttons are standard WPF Buttons, while the group and favourite
    ''' buttons use LantelixCommandButtonWithIcon, so code that handles both sets alike must allow
    ''' for either type.
    ''' </summary>
    Friend WithEvents btnAddresseeTo As System.Windows.Controls.Button
    Friend WithEvents btnAddresseeCC As System.Windows.Controls.Button
    Friend WithEvents btnAddresseeBCC As System.Windows.Controls.Button
    Friend WithEvents btnGroupsTo As LantelixCommandButtonWithIcon
    Friend WithEvents btnGroupsCC As LantelixCommandButtonWithIcon
    Friend WithEvents btnGroupsBCC As LantelixCommandButtonWithIcon
    Friend WithEvents btnFavTo As LantelixCommandButtonWithIcon
End Class
