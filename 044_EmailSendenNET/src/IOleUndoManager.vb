' Declares the COM undo manager interface so that managed code can open and close parent units,
' add units, and undo or redo to a given unit on a native object.
Imports System.Runtime.InteropServices

''' <summary>
''' Members must keep this exact order, because an IUnknown-based interop interface binds calls by
''' vtable slot, not by name.
''' </summary>
<ComImport(), ComVisible(True), Guid("D001F200-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IOleUndoManager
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
