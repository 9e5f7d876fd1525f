Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports brinoFen.GardeBex
Imports brinoFen.MsOffice
Imports Telerik.Windows.Controls
Imports System.Windows.Markup
Imports Telerik.Windows

Partial Public Class MainWindow
    Inherits Window
    Implements IComponentConnector

#Region "Public Declarations"



#End Region
End Class
