' Declares the COM service provider interface, which requests a host's service by service and
' interface identifiers and returns a raw interface pointer.
Imports System.Runtime.InteropServices

<ComImport(), ComVisible(True), Guid("6d5140c1-7436-11ce-8034-00aa006009fa"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface UCOMIServiceProvider
    Function QueryService(ByRef guidService As Guid, ByRef riid As Guid) As IntPtr
End Interface
