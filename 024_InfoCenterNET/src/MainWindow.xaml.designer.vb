Partial Public Class MainWindow
    
    '''<summary>
    '''window-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents window As Global.InfoCenter.NET.MainWindow
    
    '''<summary>
    '''InfoCenter-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents InfoCenter As Global.InfoCenter.NET.InfoCenterController
    
    '''<summary>
    '''MenuRadRibbonView-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents MenuRadRibbonView As Global.Telerik.Windows.Controls.RadRibbonView
    
    '''<summary>
    '''SearchTab-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents SearchTab As Global.Telerik.Windows.Controls.RadRibbonTab
    
    '''<summary>
    '''BackButtonGroup-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents BackButtonGroup As Global.Telerik.Windows.Controls.RadRibbonGroup
    
    '''<summary>
    '''QuickBarGroup-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents QuickBarGroup As Global.Telerik.Windows.Controls.RadRibbonGroup
    
    '''<summary>
    '''SpacePanel-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents SpacePanel As Global.System.Windows.Controls.StackPanel
    
    '''<summary>
    '''ExitGroup-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ExitGroup As Global.Telerik.Windows.Controls.RadRibbonGroup
    
    '''<summary>
    '''MinimizeButton-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents MinimizeButton As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''MaximizeButton-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents MaximizeButton As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''WindowButton-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents WindowButton As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''ExitButton-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ExitButton As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''ContentControl-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ContentControl As Global.System.Windows.Controls.ContentControl
    
    '''<summary>
    '''ItemsTreeView-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ItemsTreeView As Global.System.Windows.Controls.TreeView
    
    '''<summary>
    '''OrdnerSearchTextBox-Element.
    '''</summary>
    '''<remarks>
    '''Automatically generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents OrdnerSearchTextBox As Global.System.Windows.Controls.TextBox
End Class
