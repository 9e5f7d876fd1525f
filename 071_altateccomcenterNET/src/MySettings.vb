' Declares MainWindow as a WPF Window that raises property-change notifications and implements
' IMainWindow, then defines a MySettings class backed by ApplicationSettingsBase that exposes one
' shared, thread-synchronized instance.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports brinoFen.GardeBex

Partial Public Class MainWindow
    Inherits Window
    Implements System.ComponentModel.INotifyPropertyChanged
    Implements IMainWindow

End Class

#Region "Settings Class"

<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0"), _
Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Created once at first use; Synchronized returns a thread-safe wrapper typed as
    ''' ApplicationSettingsBase, hence the CType back to MySettings.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

    ''' <summary>
    ''' Every caller gets this same instance, so changes made through it are visible everywhere.
    ''' </summary>
    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            Return defaultInstance
        End Get
    End Property
End Class

#End Region
