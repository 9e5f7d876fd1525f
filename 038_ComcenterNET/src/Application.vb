Imports System.Windows
Imports brinoFen

Partial Public Class Application

	Public Sub New()
		GardeBex.LantelixWindow.LantelixWindowControl.Init(False, False, True)
	End Sub

	''' <summary>
	''' Locks the window to the connection page: the backstage opens on rbiConnection, every ribbon
	''' tab and every backstage item except rbiClose is disabled, and the size is fixed at 575×575
	''' with no resizing, so the user can only edit connection settings or close.
	''' </summary>
	Private Sub guideToConnectionSettings(window As MainWindow)
		window.rbiSettings.IsDefault = False
		window.rbiConnection.IsDefault = True
		window.rrvMain.IsBackstageOpen = True

		For Each rrt As Telerik.Windows.Controls.RadRibbonTab In CType(window.rrvMain.Items, Global.System.Collections.IEnumerable)
			rrt.IsEnabled = False
		Next

		window.Width = 575
		window.Height = 575
		window.LantelixWindow.ResizeMode = ResizeMode.NoResize

		For Each rbi As Telerik.Windows.Controls.RadRibbonBackstageItem In CType(window.rrbBackstage.Items, Global.System.Collections.IEnumerable)
			If rbi IsNot window.rbiClose Then
				rbi.IsEnabled = False
			End If
		Next
	End Sub

	Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs)
		Try
			_Singleton = New brinoFen.Singleton(_GUID)
			If _Singleton.Check() Then Exit Sub

			Dim ma As New MainWindow()

			' And evaluates both calls. A non-empty CheckDBVerbindung result together with a true
			' login check leads to the connection page. Otherwise, exactly one argument other than
			' the literal also leads there, while that literal instead makes rbiSettings the
			' default.
			If Not String.IsNullOrEmpty(altatecClass.CheckDBVerbindung()) And altatecClass.CheckUserLogin("", "") Then
				guideToConnectionSettings(ma)
			ElseIf e.Args.Length = 1 Then
				If e.Args.First() <> "08154711" Then
					guideToConnectionSettings(ma)
				Else
					ma.rbiSettings.IsDefault = True
				End If
			End If

			ma.Show()

		Catch ex As Exception
			MessageBox.Show(ex.Message)
			Me.Shutdown()
		End Try
	End Sub

	Private Sub Application_Exit(ByVal sender As Object,
	 ByVal e As System.Windows.ExitEventArgs)

		_Singleton.Terminate()

	End Sub

End Class
