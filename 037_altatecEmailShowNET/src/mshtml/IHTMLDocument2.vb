Imports System.Runtime.InteropServices

' The MSHTML members this viewer reads from WebBrowser1.Document (selected text, body text and
' markup), declared as dispatch interfaces so that only these members are needed. They stand
' beside 071's narrower declarations of the same interfaces and the stubs' mshtml, and this
' project's own copy is the one its code binds to.
Namespace Global.mshtml

<ComImport(), Guid("332C4425-26CB-11D0-B483-00C04FD90119"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IHTMLDocument2
    <DispId(1004)> ReadOnly Property body() As IHTMLElement
    <DispId(1017)> ReadOnly Property selection() As IHTMLSelectionObject
End Interface

<ComImport(), Guid("3050F1FF-98B5-11CF-BB82-00AA00BDCE0B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IHTMLElement
    <DispId(-2147417086)> Property innerHTML() As String
    <DispId(-2147417085)> Property innerText() As String
End Interface

<ComImport(), Guid("3050F25A-98B5-11CF-BB82-00AA00BDCE0B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IHTMLSelectionObject
    <DispId(1001)> Function createRange() As <MarshalAs(UnmanagedType.IDispatch)> Object
    <DispId(1004)> ReadOnly Property type() As String
End Interface

<ComImport(), Guid("3050F220-98B5-11CF-BB82-00AA00BDCE0B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IHTMLTxtRange
    <DispId(1004)> Property text() As String
End Interface

End Namespace
