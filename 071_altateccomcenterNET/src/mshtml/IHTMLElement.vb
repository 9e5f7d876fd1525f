' Declares the COM IHTMLElement interface with only innerHTML, which is read and written as a BSTR
' through IDispatch by DispId.
Imports altatec.comcenter.NET
Imports System.Runtime.InteropServices

Namespace Global.mshtml
<ComImport(), Guid("3050F1FF-98B5-11CF-BB82-00AA00BDCE0B"), TypeLibType(CShort(4176)), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface IHTMLElement
    <DispId(-2147417086)> Property innerHTML() As <MarshalAs(UnmanagedType.BStr)> String

End Interface
End Namespace
