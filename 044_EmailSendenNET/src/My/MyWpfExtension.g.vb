#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF projects.
    ''' </summary>
    ''' <remarks></remarks>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWpfExtension
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)
        ''' <summary>
        ''' Returns the Application object for the running WPF application.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Global.EmailSenden.NET.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.EmailSenden.NET.Application)
            End Get
        End Property

        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns information for the current Web user.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                Return s_User.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns the application Log object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Provides access to WPF windows added to this project.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                Return s_Windows.GetInstance()
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), Global.Microsoft.VisualBasic.MyGroupCollection("System.Windows.Window", "Create__Instance__", "Dispose__Instance__", "My.MyWpfExtenstionModule.Windows")> _
        Friend NotInheritable Class MyWindows
            <Global.System.ThreadStatic()> Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable

            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal instance As T) As T
                If instance Is Nothing Then
                    If s_WindowBeingCreated IsNot Nothing Then
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                    Else
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable
                    End If
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    Try
                        Return New T()
                    Finally
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                Else
                    Return instance
                End If
            End Function

            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                instance = Nothing
            End Sub

            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                MyBase.New()
            End Sub

            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                Return GetType(MyWindows)
            End Function
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function

            Public Property AddFavoritesToAttachmentsWindow() As Global.EmailSenden.NET.AddFavoritesToAttachmentsWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_AddFavoritesToAttachmentsWindow = Create__Instance__(m_AddFavoritesToAttachmentsWindow)
                    Return m_AddFavoritesToAttachmentsWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.AddFavoritesToAttachmentsWindow)
                    If value Is m_AddFavoritesToAttachmentsWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_AddFavoritesToAttachmentsWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_AddFavoritesToAttachmentsWindow As Global.EmailSenden.NET.AddFavoritesToAttachmentsWindow
            Public Property AddImageWindow() As Global.EmailSenden.NET.AddImagesWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_AddImageWindow = Create__Instance__(m_AddImageWindow)
                    Return m_AddImageWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.AddImagesWindow)
                    If value Is m_AddImageWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_AddImageWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_AddImageWindow As Global.EmailSenden.NET.AddImagesWindow
            Public Property AddLinkWindow() As Global.EmailSenden.NET.AddLinksWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_AddLinkWindow = Create__Instance__(m_AddLinkWindow)
                    Return m_AddLinkWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.AddLinksWindow)
                    If value Is m_AddLinkWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_AddLinkWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_AddLinkWindow As Global.EmailSenden.NET.AddLinksWindow
            Public Property AddLinkWindowSimple() As Global.EmailSenden.NET.AddLinkWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_AddLinkWindowSimple = Create__Instance__(m_AddLinkWindowSimple)
                    Return m_AddLinkWindowSimple
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.AddLinkWindow)
                    If value Is m_AddLinkWindowSimple Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_AddLinkWindowSimple)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_AddLinkWindowSimple As Global.EmailSenden.NET.AddLinkWindow
            Public Property AddTableWindow() As Global.EmailSenden.NET.TableEditorWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_AddTableWindow = Create__Instance__(m_AddTableWindow)
                    Return m_AddTableWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.TableEditorWindow)
                    If value Is m_AddTableWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_AddTableWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_AddTableWindow As Global.EmailSenden.NET.TableEditorWindow
            Public Property AddVideoWindow() As Global.EmailSenden.NET.VideoPreviewWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_AddVideoWindow = Create__Instance__(m_AddVideoWindow)
                    Return m_AddVideoWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.VideoPreviewWindow)
                    If value Is m_AddVideoWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_AddVideoWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_AddVideoWindow As Global.EmailSenden.NET.VideoPreviewWindow
            Public Property MainWindow() As Global.EmailSenden.NET.MainWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_MainWindow = Create__Instance__(m_MainWindow)
                    Return m_MainWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.MainWindow)
                    If value Is m_MainWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_MainWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_MainWindow As Global.EmailSenden.NET.MainWindow
            Public Property ShowClipboardContentWindow() As Global.EmailSenden.NET.ClipboardContentWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_ShowClipboardContentWindow = Create__Instance__(m_ShowClipboardContentWindow)
                    Return m_ShowClipboardContentWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As Global.EmailSenden.NET.ClipboardContentWindow)
                    If value Is m_ShowClipboardContentWindow Then Return
                    If value IsNot Nothing Then Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    Dispose__Instance__(m_ShowClipboardContentWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_ShowClipboardContentWindow As Global.EmailSenden.NET.ClipboardContentWindow
        End Class

    End Module
End Namespace

#End If
