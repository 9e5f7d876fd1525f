Partial Public Class InfodbUserControl
    Inherits System.Windows.Controls.UserControl
    
    '''<summary>
    '''EntityUserCtrl Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents EntityUserCtrl As InfodbUserControl
    
    '''<summary>
    '''EntityExistsTextBlock Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents EntityExistsTextBlock As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''QuelleAltatecTextBox Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents QuelleAltatecTextBox As Global.brinoFen.altatecTextbox
    
    '''<summary>
    '''TStampStackPanel Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TStampStackPanel As System.Windows.Controls.StackPanel
    
    '''<summary>
    '''TStampTextBlock Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TStampTextBlock As System.Windows.Controls.TextBlock
    
    '''<summary>
    '''KurzbeschreibungAltatecTextBox Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents KurzbeschreibungAltatecTextBox As Global.brinoFen.altatecTextbox
    
    '''<summary>
    '''BeschreibungTextBox Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents BeschreibungTextBox As System.Windows.Controls.TextBox
    
    '''<summary>
    '''ItemsListView Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ItemsListView As System.Windows.Controls.ListView
    
    '''<summary>
    '''SaveButton Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents SaveButton As System.Windows.Controls.Button
End Class
