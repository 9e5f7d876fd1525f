Imports System.Runtime.InteropServices

Namespace Global.mshtml
''' <summary>
''' Base of IHTMLDocument2 (MSHTML's document interface); 071 declares the mshtml interfaces it prints
''' through itself, so the Microsoft.mshtml stand-in that brinoFen references is not used here.
''' </summary>
<ComImport(), Guid("626FC520-A41E-11CF-A731-00A0C9082637"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface IHTMLDocument
End Interface
End Namespace
