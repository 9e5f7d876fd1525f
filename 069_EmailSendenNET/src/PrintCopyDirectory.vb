Imports brinoFen

Public Class PrintCopyDirectory
	Public ReadOnly Property Result As String
		Get
			Return altatecClass.GetREG("ResultV4", "-1")
		End Get
	End Property

	Public Function GetFiles() As Boolean
		Dim command As String = "V4"
		altatecClass.ShellWait(IO.Path.Combine(altatecClass.gWAVPfad, "EmailSenden.exe"), command, ProcessWindowStyle.Normal)

		' Success here uses IsValueSet, while the "V3" directory uses IsValueEmpty.
		If altatecClass.IsValueSet(Result) Then
			Return True
		End If
		Return False
	End Function
End Class
