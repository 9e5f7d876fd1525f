' Declares the COM interop types a managed host needs to customize an MSHTML document: small
' layout classes and a structure for native data, plus three interfaces bound to fixed interface
' IDs. A handler object implementing IDocHostUIHandler is registered through
' ICustomDoc.SetUIHandler. After that, the document calls back into it for context menus, host
' flags, UI activation, accelerators and URL translation. Every method carries PreserveSig, so the
' native result code comes back as the return value instead of being turned into an exception.
Imports System.Runtime.InteropServices

Friend NotInheritable Class Native
    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so it serves only as a
    ''' container for the nested declarations.
    ''' </summary>
    Private Sub New()
    End Sub

    <StructLayout(LayoutKind.Sequential)> _
    Friend Class POINT
        ' Fields
        Public x As Integer
        Public y As Integer
    End Class
    ''' <summary>
    ''' Sequential layout makes the field order left, top, right, bottom the memory order, and as
    ''' a class it is passed to native code as a pointer. Do not reorder the fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Friend Class COMRECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Class
    ''' <summary>
    ''' Without a StructLayout attribute, a Visual Basic structure still marshals sequentially.
    ''' Because the two IntPtr fields change size between 32-bit and 64-bit processes, cbSize should
    ''' be computed with Marshal.SizeOf rather than written as a constant.
    ''' </summary>
    Friend Structure DOCHOSTUIINFO
        Public cbSize As Integer
        Public dwFlags As Integer
        Public dwDoubleClick As Integer
        Public dwReserved1 As IntPtr
        Public dwReserved2 As IntPtr
    End Structure

    <InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport, Guid("3050F3F0-98B5-11CF-BB82-00AA00BDCE0B")>
    Friend Interface ICustomDoc
        ' Methods
        <PreserveSig>
        Function SetUIHandler(ByVal pUIHandler As IDocHostUIHandler) As Integer
    End Interface

    ''' <summary>
    ''' The methods must stay in native vtable order, since COM calls them by slot and not by name;
    ''' inserting or reordering one sends every later call to the wrong method.
    ''' </summary>
    <ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("BD3F23C0-D43E-11CF-893B-00AA00BDCE1A")>
    Friend Interface IDocHostUIHandler
        ' Methods
        <PreserveSig>
        Function ShowContextMenu(ByVal dwID As Integer, ByVal pt As POINT, <MarshalAs(UnmanagedType.Interface)> ByVal pcmdtReserved As Object, <MarshalAs(UnmanagedType.Interface)> ByVal pdispReserved As Object) As UInteger
        <PreserveSig>
        Function GetHostInfo(ByRef info As DOCHOSTUIINFO) As UInteger
        <PreserveSig>
        Function ShowUI(ByVal dwID As Integer, <MarshalAs(UnmanagedType.Interface)> ByVal activeObject As Object, <MarshalAs(UnmanagedType.Interface)> ByVal commandTarget As Object, <MarshalAs(UnmanagedType.Interface)> ByVal frame As Object, <MarshalAs(UnmanagedType.Interface)> ByVal doc As Object) As UInteger
        <PreserveSig>
        Function HideUI() As UInteger
        <PreserveSig>
        Function UpdateUI() As UInteger
        <PreserveSig>
        Function EnableModeless(ByVal fEnable As Boolean) As UInteger
        <PreserveSig>
        Function OnDocWindowActivate(ByVal fActivate As Boolean) As UInteger
        <PreserveSig>
        Function OnFrameWindowActivate(ByVal fActivate As Boolean) As UInteger
        <PreserveSig>
        Function ResizeBorder(ByVal rect As COMRECT, <MarshalAs(UnmanagedType.Interface)> ByVal doc As Object, ByVal fFrameWindow As Boolean) As UInteger

        <PreserveSig>
        Function TranslateAccelerator(ByRef msg As System.Windows.Forms.Message, ByRef group As Guid, ByVal nCmdID As Integer) As UInteger
        <PreserveSig>
        Function GetOptionKeyPath(<Out, MarshalAs(UnmanagedType.LPArray)> ByVal pbstrKey() As String, ByVal dw As Integer) As UInteger
        <PreserveSig>
        Function GetDropTarget(<[In], MarshalAs(UnmanagedType.Interface)> ByVal pDropTarget As Object, <MarshalAs(UnmanagedType.Interface)> ByRef ppDropTarget As Object) As UInteger
        <PreserveSig>
        Function GetExternal(<MarshalAs(UnmanagedType.IDispatch)> ByRef ppDispatch As Object) As UInteger
        <PreserveSig>
        Function TranslateUrl(ByVal dwTranslate As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal strURLIn As String, <MarshalAs(UnmanagedType.LPWStr)> ByRef pstrURLOut As String) As UInteger
        <PreserveSig>
        Function FilterDataObject(ByVal pDO As System.Runtime.InteropServices.ComTypes.IDataObject, ByRef ppDORet As System.Runtime.InteropServices.ComTypes.IDataObject) As UInteger
    End Interface

    ''' <summary>
    ''' Both GUIDs are passed ByRef so they marshal as pointers, and the requested object comes back
    ''' marshalled as an IDispatch reference.
    ''' </summary>
    <ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("6D5140C1-7436-11CE-8034-00AA006009FA")>
    Friend Interface IOleServiceProvider
        ' Methods
        <PreserveSig>
        Function QueryService(<[In]> ByRef guidService As Guid, <[In]> ByRef riid As Guid, <MarshalAs(UnmanagedType.IDispatch)> ByRef ppvObject As Object) As UInteger
    End Interface
End Class
