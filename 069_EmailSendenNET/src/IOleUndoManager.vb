' Declares the COM IOleUndoManager interface for interop. The GUID and the IUnknown-based layout
' bind it to the native interface.
Imports System.Runtime.InteropServices

''' <summary>
''' IOleUndoManager-Interface
''' </summary>
<ComImport(), ComVisible(True), Guid("D001F200-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IOleUndoManager
	''' <summary>
	''' The methods must stay in this order, because COM calls them by vtable slot, not by name.
	''' </summary>
	Sub Open(ParentUndoUnit As IOleParentUndoUnit)
	Sub Close(ParentUndoUnit As IOleParentUndoUnit, Commit As Boolean)
	Sub Add(UndoUnit As IOleUndoUnit)
	Sub GetOpenParentState(ByRef State As Integer)
	Sub DiscardFrom(UndoUnit As IOleUndoUnit)
	Sub UndoTo(UndoUnit As IOleUndoUnit)
	Sub RedoTo(UndoUnit As IOleUndoUnit)
	Sub EnumUndoable(ByRef ppEnum As IEnumOleUndoUnits)
	Sub EnumRedoable(ByRef ppEnum As IEnumOleUndoUnits)
	Sub GetLastUndoDescription(ByRef Description As String)
	Sub GetLastRedoDescription(ByRef Description As String)
	Sub Enable(Enable As Boolean)
End Interface
