' Empty code-behind class for a window; it declares no members of its own.
Imports Telerik.Windows.Controls

Public Class AltatecWebPortalAccessWindow

End Class
