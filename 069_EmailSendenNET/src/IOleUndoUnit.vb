Imports System.Runtime.InteropServices

' The OLE undo interfaces IOleUndoManager.vb names in its signatures.
<ComImport(), Guid("894AD3B0-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IOleUndoUnit
End Interface

<ComImport(), Guid("A1FAF330-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IOleParentUndoUnit
End Interface

<ComImport(), Guid("B3E7C340-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IEnumOleUndoUnits
End Interface
