Imports altatec.comcenter.NET
Imports System.Runtime.InteropServices

Namespace Global.mshtml
''' <summary>
''' Only body is declared; its DispId must match the COM interface, so calls go through IDispatch.
''' </summary>
<ComImport(), Guid("332C4425-26CB-11D0-B483-00C04FD90119"), TypeLibType(CShort(4176)), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface IHTMLDocument2
    Inherits IHTMLDocument
    <DispId(1004)> ReadOnly Property body() As <MarshalAs(UnmanagedType.Interface)> IHTMLElement

End Interface
End Namespace
