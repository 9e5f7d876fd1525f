Imports System.Runtime.InteropServices

''' <summary>
''' The interface under which ThisAddIn.RequestComAddInAutomationService hands altatecFunktionen to
''' outside programs (COMAddIns("evnoVik").Object).
''' </summary>
<ComVisible(True)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IExposedMethods
End Interface
