Option Strict On
Option Explicit On


Partial Public Class SettingsUserControl
    Inherits System.Windows.Controls.UserControl
    
    '''<summary>
    '''Button_BackStageLayoutSpeichern-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents Button_BackStageLayoutSpeichern As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_BackStageLoadBilder-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents Button_BackStageLoadBilder As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Text_Style-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents Text_Style As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Combo_Style-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents Combo_Style As Global.Telerik.Windows.Controls.RadComboBox
    
    '''<summary>
    '''Button_BackStageLoadBilder_Copy-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents Button_BackStageLoadBilder_Copy As Global.brinoFen.altatecButton
    
    '''<summary>
    '''VersionButton-Steuerelement.
    '''</summary>
    '''<remarks>
    '''Automatisch generiertes Feld.
    '''Um den Code zu modifizieren, verschieben Sie die Felddeklaration aus der "Designer.vb"-Datei in die Code-Behind-Datei.
    '''</remarks>
    Friend WithEvents VersionButton As Global.System.Windows.Controls.Button
End Class
