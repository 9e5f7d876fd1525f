Imports System.Windows
Imports Telerik.Windows.Controls

Partial Public Class Application
	Inherits Global.System.Windows.Application

	Private Const _GUID As String = "9fe91d6f-47eb-4d11-a01b-c8df6e462e9d"
	''' <summary>
	''' Created in Application_Startup from _GUID and terminated in Application_Exit.
	''' </summary>
	Private Shared _Singleton As brinoFen.Singleton

End Class
