' Loads the window's XAML markup into this MainWindow instance through Application.LoadComponent,
' guarded by a flag so later InitializeComponent calls return without loading again.
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports brinoFen
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Microsoft.Exchange.WebServices.Data

Imports Microsoft.Exchange.WebServices.Autodiscover

Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements INotifyPropertyChanged, System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Set to True before the load, so a repeated call returns early rather than loading the markup
    ''' a second time.
    ''' </summary>
    Private _contentLoaded As Boolean

    ''' <summary>
    ''' InitializeComponent
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded = True Then
            Return
        End If
        _contentLoaded = True

        Dim resourceLocater As System.Uri = New System.Uri("/EmailSenden2.NET;component/mainwindow.xaml", System.UriKind.Relative)

#Disable Warning BC42016
        System.Windows.Application.LoadComponent(Me, resourceLocater)
#Enable Warning BC42016
    End Sub
End Class
