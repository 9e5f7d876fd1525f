Imports brinoFen

Public Class InfoDB
	Public ReadOnly Property Result As String
		Get
			Return altatecClass.GetREG("EMAIL_Anhang_InfoDB", "")
		End Get
	End Property

	''' <summary>
	''' Waits for AltatecInfo.exe "suche", then returns IsValueEmpty of Result ("" when the key is
	''' missing).
	''' </summary>
	Public Function GetFiles() As Boolean
		Dim command As String = "suche"
		altatecClass.ShellWait(IO.Path.Combine(altatecClass.gWAVPfad, "AltatecInfo.exe"), command, ProcessWindowStyle.Normal)

		If altatecClass.IsValueEmpty(Result) Then
			Return True
		End If
		Return False
	End Function
End Class
