Imports brinoFen

Public Class Groups
	Public ReadOnly Property Result As String
		Get
			' The "leer" marker becomes Nothing before IsValueSet sees it. A missing key still
			' yields "-1".
			Dim value As String = altatecClass.GetREG("WordEGRP", "-1")
			If value = "leer" Then
				Return Nothing
			Else
				Return value
			End If
		End Get
	End Property

	Public Function GetGroups() As Boolean
		altatecClass.Shell3("WordModul.exe", "4", "", "", True, ProcessWindowStyle.Normal, True)

		If altatecClass.IsValueSet(Result) Then
			Return True
		End If
		Return False
	End Function
End Class
