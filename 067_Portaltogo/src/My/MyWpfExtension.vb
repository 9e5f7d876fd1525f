' Supplies the WPF members of the Visual Basic My namespace: Application, Computer, User, Log and
' Windows. Each of the four providers holds one object per thread and creates it on the first
' request made through the matching property. MyWindows carries MyGroupCollection, so the compiler
' generates one property per Window type of the project; its getter goes through
' Create__Instance__, and resetting it goes through Dispose__Instance__. The module compiles only
' when the project's _MyType is not Empty.
#If _MyType <> "Empty" Then

Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic.CompilerServices
Imports System.ComponentModel
Imports System.Resources
Imports System.Windows

Namespace My

    <HideModuleName()> _
    Friend Module MyWpfExtension

        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Private s_Computer As New ThreadSafeObjectProvider(Of Devices.Computer)
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Private s_User As New ThreadSafeObjectProvider(Of ApplicationServices.User)
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Private s_Log As New ThreadSafeObjectProvider(Of Logging.Log)

        'Returns the application object of the running application.
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Global.Portal_to_go.Application
            Get
                ' Throws InvalidCastException if the running application object is not of type
                ' Portal_to_go.Application.
                Return CType(Global.System.Windows.Application.Current, Global.Portal_to_go.Application)
            End Get
        End Property

        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Devices.Computer
            Get
                ' GetInstance creates the Computer object on the first call from a thread and
                ' returns that same object on later calls from that thread.
                Return s_Computer.GetInstance()
            End Get
        End Property

        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As ApplicationServices.User
            Get
                Return s_User.GetInstance()
            End Get
        End Property

        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property

        Friend ReadOnly Property Windows() As MyWindows
            <DebuggerHidden()> _
            Get
                Return s_Windows.GetInstance()
            End Get
        End Property

        <MyGroupCollection("System.Windows.Window", "Create__Instance__", "Dispose__Instance__", "My.MyWpfExtenstionModule.Windows")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Never)> _
        Friend NotInheritable Class MyWindows

            ''' <summary>
            ''' ThreadStatic gives each thread its own table. The table holds the window types whose
            ''' constructor is running on that thread and is created on first use.
            ''' </summary>
            <ThreadStatic()> Private Shared s_WindowBeingCreated As Collections.Hashtable
            <DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Window})(ByVal instance As T) As T
                ' Only a missing instance is built; an existing one is returned unchanged, which
                ' makes each generated window property a lazily created single instance.
                If instance Is Nothing Then
                    If s_WindowBeingCreated IsNot Nothing Then
                        ' A key that is still present means the constructor of T reached back
                        ' through My.Windows for the same type, which would otherwise recurse
                        ' without end.
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then
                            Throw New InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        s_WindowBeingCreated = New Collections.Hashtable
                    End If
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    Try
                        Return New T()
                    Finally
                        ' Finally removes the mark even when the constructor throws, so a later
                        ' access can retry instead of tripping the guard.
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                End If
                Return instance
            End Function

            <DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Window)(ByRef instance As T)
                ' Clearing the ByRef backing field makes the next access build a new window; the
                ' old window itself is not closed here.
                instance = Nothing
            End Sub

            <DebuggerHidden()> _
            <EditorBrowsable(EditorBrowsableState.Never)> _
            Public Sub New()
                MyBase.New()
            End Sub

            <EditorBrowsable(EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function

            <EditorBrowsable(EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function

            <EditorBrowsable(EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Type
                ' Reports MyWindows in place of Object.GetType. Like the EditorBrowsable Never
                ' overrides around it, which just call the base members, it keeps standard Object
                ' members out of IntelliSense.
                Return GetType(MyWindows)
            End Function

            <EditorBrowsable(EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function
        End Class
    End Module
End Namespace

#End If
