Imports brinoFen

Public Class Addressees
	''' <summary>
	''' Read from the registry on each access, or "-1" when the key is missing.
	''' </summary>
	Public ReadOnly Property ResultTo As String
		Get
			Return altatecClass.GetREG("ResultTo", "-1")
		End Get
	End Property

	Public ReadOnly Property ResultCC As String
		Get
			Return altatecClass.GetREG("ResultCC", "-1")
		End Get
	End Property

	Public ReadOnly Property ResultBCC As String
		Get
			Return altatecClass.GetREG("ResultBCC", "-1")
		End Get
	End Property

	''' <summary>
	''' The argument is the enum member's name without "Addr". Success depends only on ResultTo;
	''' CC and BCC are not checked.
	''' </summary>
	Public Function GetAddressees(addressee As Addressee) As Boolean
		Dim command As String = addressee.ToString().Replace("Addr", "")
		altatecClass.ShellWait(IO.Path.Combine(altatecClass.gWAVPfad, "EmailSenden.exe"), command, ProcessWindowStyle.Normal)

		If altatecClass.IsValueSet(ResultTo) Then
			Return True
		End If
		Return False
	End Function
End Class
