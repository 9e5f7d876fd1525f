Option Strict On
Option Explicit On

Partial Public Class FernwartungUserControl
    Inherits System.Windows.Controls.UserControl
    Implements Global.System.Windows.Markup.IComponentConnector
    
    '''''<summary>
    '''''FEDIControl-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents FEDIControl As Global.InfoCenter.NET.FernwartungUserControl
    
    '''''<summary>
    '''''EntityExistsTextBlock-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents EntityExistsTextBlock As Global.System.Windows.Controls.TextBlock
    
    '''''<summary>
    '''''TStampStackPanel-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents TStampStackPanel As Global.System.Windows.Controls.StackPanel
    
    '''''<summary>
    '''''TStampTextBlock-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents TStampTextBlock As Global.System.Windows.Controls.TextBlock
    
    '''''<summary>
    '''''BenutzerTextBox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents BenutzerTextBox As Global.System.Windows.Controls.TextBox
    
    '''''<summary>
    '''''AdresseTextBox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents AdresseTextBox As Global.System.Windows.Controls.TextBox
    
    '''''<summary>
    '''''Programm-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents Programm As Global.System.Windows.Controls.Button
    
    '''''<summary>
    '''''KennwortTextBox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents KennwortTextBox As Global.System.Windows.Controls.TextBox
    
    '''''<summary>
    '''''ConsoleJNCheckbox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents ConsoleJNCheckbox As Global.System.Windows.Controls.CheckBox
    
    '''''<summary>
    '''''PasswordComboBox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents PasswordComboBox As Global.System.Windows.Controls.ComboBox
    
    '''''<summary>
    '''''GeneratePasswordButton-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents GeneratePasswordButton As Global.System.Windows.Controls.Button
    
    '''''<summary>
    '''''BezeichnungTextBox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents BezeichnungTextBox As Global.System.Windows.Controls.TextBox
    
    '''''<summary>
    '''''SaveButton-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents SaveButton As Global.System.Windows.Controls.Button
    
    '''''<summary>
    '''''BeschreibungTextBox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents BeschreibungTextBox As Global.System.Windows.Controls.TextBox
    
    '''''<summary>
    '''''LogListView-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents LogListView As Global.System.Windows.Controls.ListView
    
    '''''<summary>
    '''''VideosListView-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents VideosListView As Global.System.Windows.Controls.ListView
    
    '''''<summary>
    '''''RDPArgumentsStackPanel-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents RDPArgumentsStackPanel As Global.System.Windows.Controls.StackPanel
    
    '''''<summary>
    '''''AdminParameterCheckbox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents AdminParameterCheckbox As Global.System.Windows.Controls.CheckBox
    
    '''''<summary>
    '''''ConsoleParameterCheckbox-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents ConsoleParameterCheckbox As Global.System.Windows.Controls.CheckBox
    
    '''''<summary>
    '''''CreateRDPButton-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents CreateRDPButton As Global.System.Windows.Controls.Button
    
    '''''<summary>
    '''''EditRDPButton-Steuerelement.
    '''''</summary>
    '''''<remarks>
    '''''Automatisch generiertes Feld.
    '''''Zum Modifizieren verschieben Sie die Felddeklaration in die Codedatei.
    '''''</remarks>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents EditRDPButton As Global.System.Windows.Controls.Button
    
    Private _contentLoaded As Boolean
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("/InfoCenter.NET;component/controls/fernwartungusercontrol.xaml", Global.System.UriKind.Relative)
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements Global.System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.FEDIControl = CType(target,Global.InfoCenter.NET.FernwartungUserControl)
            AddHandler Me.FEDIControl.GotFocus, New Global.System.Windows.RoutedEventHandler(AddressOf Me.FEDIControl_GotFocus)
            Return
        End If
        If (connectionId = 2) Then
            AddHandler CType(target,Global.System.Windows.Controls.Grid).DataContextChanged, New Global.System.Windows.DependencyPropertyChangedEventHandler(AddressOf Me.Grid_DataContextChanged)
            Return
        End If
        If (connectionId = 3) Then
            Me.EntityExistsTextBlock = CType(target,Global.System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 4) Then
            Me.TStampStackPanel = CType(target,Global.System.Windows.Controls.StackPanel)
            Return
        End If
        If (connectionId = 5) Then
            Me.TStampTextBlock = CType(target,Global.System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 6) Then
            Me.BenutzerTextBox = CType(target,Global.System.Windows.Controls.TextBox)
            AddHandler Me.BenutzerTextBox.GotFocus, New Global.System.Windows.RoutedEventHandler(AddressOf Me.TextBox_GotFocus)
            Return
        End If
        If (connectionId = 7) Then
            Me.AdresseTextBox = CType(target,Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 8) Then
            Me.Programm = CType(target,Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 9) Then
            Me.KennwortTextBox = CType(target,Global.System.Windows.Controls.TextBox)
            AddHandler Me.KennwortTextBox.KeyUp, New Global.System.Windows.Input.KeyEventHandler(AddressOf Me.KennwortTextBox_KeyUp)
            Return
        End If
        If (connectionId = 10) Then
            Me.ConsoleJNCheckbox = CType(target,Global.System.Windows.Controls.CheckBox)
            AddHandler Me.ConsoleJNCheckbox.Click, New Global.System.Windows.RoutedEventHandler(AddressOf Me.ConsoleJNCheckbox_Click)
            Return
        End If
        If (connectionId = 11) Then
            Me.PasswordComboBox = CType(target,Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.GeneratePasswordButton = CType(target,Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 13) Then
            Me.BezeichnungTextBox = CType(target,Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 14) Then
            Me.SaveButton = CType(target,Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 15) Then
            Me.BeschreibungTextBox = CType(target,Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 16) Then
            AddHandler CType(target,Global.System.Windows.Controls.TabItem).MouseLeftButtonDown, New Global.System.Windows.Input.MouseButtonEventHandler(AddressOf Me.TabItem_MouseLeftButtonDown)
            Return
        End If
        If (connectionId = 17) Then
            Me.LogListView = CType(target,Global.System.Windows.Controls.ListView)
            Return
        End If
        If (connectionId = 18) Then
            AddHandler CType(target,Global.System.Windows.Controls.TabItem).MouseLeftButtonDown, New Global.System.Windows.Input.MouseButtonEventHandler(AddressOf Me.TabItem_MouseLeftButtonDown_1)
            Return
        End If
        If (connectionId = 19) Then
            Me.VideosListView = CType(target,Global.System.Windows.Controls.ListView)
            Return
        End If
        If (connectionId = 20) Then
            Me.RDPArgumentsStackPanel = CType(target,Global.System.Windows.Controls.StackPanel)
            Return
        End If
        If (connectionId = 21) Then
            Me.AdminParameterCheckbox = CType(target,Global.System.Windows.Controls.CheckBox)
            AddHandler Me.AdminParameterCheckbox.Checked, New Global.System.Windows.RoutedEventHandler(AddressOf Me.ConsoleOnChecked)
            AddHandler Me.AdminParameterCheckbox.Click, New Global.System.Windows.RoutedEventHandler(AddressOf Me.AdminParameterCheckbox_Click)
            Return
        End If
        If (connectionId = 22) Then
            Me.ConsoleParameterCheckbox = CType(target,Global.System.Windows.Controls.CheckBox)
            AddHandler Me.ConsoleParameterCheckbox.Checked, New Global.System.Windows.RoutedEventHandler(AddressOf Me.ConsoleOnChecked)
            AddHandler Me.ConsoleParameterCheckbox.Click, New Global.System.Windows.RoutedEventHandler(AddressOf Me.ConsoleParameterCheckbox_Click)
            Return
        End If
        If (connectionId = 23) Then
            Me.CreateRDPButton = CType(target,Global.System.Windows.Controls.Button)
            AddHandler Me.CreateRDPButton.Click, New Global.System.Windows.RoutedEventHandler(AddressOf Me.CreateRDPButton_Click)
            Return
        End If
        If (connectionId = 24) Then
            Me.EditRDPButton = CType(target,Global.System.Windows.Controls.Button)
            AddHandler Me.EditRDPButton.Click, New Global.System.Windows.RoutedEventHandler(AddressOf Me.EditRDPButton_Click)
            Return
        End If
        Me._contentLoaded = True
    End Sub
End Class
