' Hosts the Word add-in: it hands Word the ribbon object, exposes the same kind of object to COM
' automation callers and cleans up when Word shuts down. The constructor stores the factory in
' Globals. Initialize then fetches the Word Application, registers this instance in Globals and
' creates the task pane and smart tag collections from that factory, and FinishInitialization
' raises Startup. At shutdown the active document is closed and the temp file at a shared path is
' deleted, while OnShutdown disposes the two collections before the base class finishes.
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)> _
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    ''' <summary>
    ''' The ribbon and COM automation callers share one altatecFunktionen instance when the ribbon is
    ''' created first.
    ''' </summary>
    Private _exposedInstance As altatecFunktionen


    Private Sub ThisAddIn_Startup() Handles Me.Startup

    End Sub

    ''' <summary>
    ''' Closing fails when no document is open; the error is swallowed so the temp file below is
    ''' still removed.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        Try
            Globals.ThisAddIn.Application.ActiveDocument.Close()
        Catch ex As Exception
        End Try

        ' tempPfad is read as a shared member, so no instance is needed at shutdown.
        If System.IO.File.Exists(altatecFunktionen.tempPfad) = True Then
            System.IO.File.Delete(altatecFunktionen.tempPfad)
        End If
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As IRibbonExtensibility
        ' If automation was requested first, this replaces the stored instance, and the earlier
        ' caller keeps its separate object; DatenLaden then runs once per ribbon creation.
        Dim classInstance As New altatecFunktionen()
        _exposedInstance = classInstance
        brinoFen.altatecClass.DatenLaden()
        Return classInstance

    End Function

    Private Sub Application_DocumentBeforeSave(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.DocumentBeforeSave
        Dim IsALTATECDokument As Boolean = False

        IsALTATECDokument = altatecFunktionen.IsAltatecDocument

        Try
            If altatecFunktionen.istKorrespondenzNummerGesetzt = False And IsALTATECDokument = True Then

            End If
        Catch ex As Exception

        End Try

    End Sub

    Protected Overrides Function RequestComAddInAutomationService() As Object
        ' Created here only when the ribbon has not stored one yet, and every later call returns
        ' that same object.
        If _exposedInstance Is Nothing Then
            _exposedInstance = New altatecFunktionen()
        End If
        Return (_exposedInstance)
    End Function

#Region "VSTO- und Add-In-Startcode, generiert vom VSTO-Designer"

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New(factory As Microsoft.Office.Tools.Word.ApplicationFactory, serviceProvider As System.IServiceProvider)
        ' Globals.Factory must be set here because InitializeControls, run later from Initialize,
        ' builds both collections through it.
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    ''' <summary>
    ''' Created in InitializeControls, bracketed by BeginInit and EndInit during data binding, and
    ''' disposed in OnShutdown.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    Friend WithEvents VstoSmartTags As Microsoft.Office.Tools.SmartTagCollection

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    Friend WithEvents Application As Microsoft.Office.Interop.Word.Application

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Application and Globals.ThisAddIn are set before the init steps below run.
        Me.Application = MyBase.GetHostItem(Of Word.Application)(GetType(Word.Application), "Application")
        Globals.ThisAddIn = Me
        'Anwenden von App-spezifischen Formatvorlagen auf Smarttagoberflächen (deren Farben von der Windows-Option abhängen)
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Cached data is filled first, then the collections are created; InitializeComponents and
        ' InitializeData have empty bodies.
        InitializeCachedData()
        InitializeControls()
        InitializeComponents()
        InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        ' OnStartup raises Startup, which runs ThisAddIn_Startup through its Handles clause.
        OnStartup()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub InitializeDataBindings()
        ' BindToData is empty, so this only opens and closes the initialization bracket on the
        ' add-in and both collections.
        BeginInitialization()
        BindToData()
        EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeCachedData()
        ' Filled only when a data host exists and its cache is initialized; otherwise nothing
        ' happens.
        If (Not (Me.DataHost) Is Nothing) Then
            If (Me.DataHost.IsCacheInitialized) Then
                Me.DataHost.FillCachedData(Me)
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(MemberName As String)
        ' Each of these caching helpers passes this add-in and the member name to DataHost, which
        ' must not be Nothing when they are called.
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StopCaching(MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function IsCached(MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        Me.BeginInit()
        ' Opened in the order add-in, task panes, smart tags; EndInitialization closes them in
        ' reverse.
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub EndInitialization()
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeControls()
        ' Both use the factory stored by the constructor, which must therefore have run first.
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function NeedsFill(MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub OnShutdown()
        ' Disposed in reverse order of creation, before the base shutdown runs.
        Me.VstoSmartTags.Dispose()
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

#End Region

End Class
