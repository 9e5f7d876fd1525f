Partial Public Class DatabaseSearchUserControl
    Inherits System.Windows.Controls.UserControl
    
    '''<summary>
    '''ResultsListView Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ResultsListView As System.Windows.Controls.ListView
    
    '''<summary>
    '''SearchTextBox Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents SearchTextBox As System.Windows.Controls.TextBox
End Class
