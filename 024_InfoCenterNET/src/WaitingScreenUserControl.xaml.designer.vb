Option Strict On
Option Explicit On


Partial Public Class WaitingScreenUserControl
    Inherits System.Windows.Controls.UserControl
    
    '''<summary>
    '''WaitImage-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents WaitImage As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''rotTransform-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents rotTransform As Global.System.Windows.Media.RotateTransform
End Class
