' Declares COM IServiceProvider for interop. QueryService returns a raw pointer for the requested
' service and interface IDs.
Imports System.Runtime.InteropServices

''' <summary>
''' IServiceProvider-Interface
''' </summary>
<ComImport(), ComVisible(True), Guid("6d5140c1-7436-11ce-8034-00aa006009fa"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface UCOMIServiceProvider
	Function QueryService(ByRef guidService As Guid, ByRef riid As Guid) As IntPtr
End Interface
