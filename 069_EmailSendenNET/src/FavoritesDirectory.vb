Imports brinoFen

Public Class FavoritesDirectory
	Public ReadOnly Property Result As String
		Get
			Return altatecClass.GetREG("ResultV3", "-1")
		End Get
	End Property

	''' <summary>
	''' Starts EmailSenden.exe with "V3" and waits for it to exit.
	''' </summary>
	Public Function GetFiles() As Boolean
		Dim command As String = "V3"
		altatecClass.ShellWait(IO.Path.Combine(altatecClass.gWAVPfad, "EmailSenden.exe"), command, ProcessWindowStyle.Normal)

		' Returns IsValueEmpty of Result; a missing key reads as "-1".
		If altatecClass.IsValueEmpty(Result) Then
			Return True
		End If
		Return False
	End Function
End Class
