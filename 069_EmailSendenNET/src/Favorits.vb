Imports brinoFen

Public Class Favorits
	Public ReadOnly Property Result As String
		Get
			Return altatecClass.GetREG("ResultFAV", "-1")
		End Get
	End Property

	Public Function GetFavorits() As Boolean
		' Reset before launch, so a result left by an earlier run is not taken as a new
		' choice.
		altatecClass.WriteReg("ResultFAV", "Leer")
		Dim command As String = "FAV"
		altatecClass.ShellWait(IO.Path.Combine(altatecClass.gWAVPfad, "EmailSenden.exe"), command, ProcessWindowStyle.Normal)

		If altatecClass.IsFavValueSet(Result) Then
			Return True
		End If
		Return False
	End Function
End Class
