' Loads this window's XAML markup from the assembly resource into the instance, at most once.
Imports brinoFen
Imports Telerik.Windows.Controls
Imports brinoFen.emisintern
Imports Telerik.Windows.Data
Imports System.ComponentModel
Imports EmailSenden.NET.MainWindow.TabItemHistory

Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Set before loading, so repeated InitializeComponent calls return early instead of loading
    ''' the markup again.
    ''' </summary>
    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As System.Uri = New System.Uri("/EmailSenden.NET;component/mainwindow.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

End Class
