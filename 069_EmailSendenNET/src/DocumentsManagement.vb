Imports brinoFen

Public Class DocumentsManagement
	Public ReadOnly Property Result As String
		Get
			Return altatecClass.GetREG("ResultV6", "")
		End Get
	End Property
	Public ReadOnly Property ResultProjekt As String
		Get
			Return altatecClass.GetREG("ResultV8", "")
		End Get
	End Property
	Public Function GetFiles(altatecNumber As String) As Boolean
		' Written before Shell3 starts EmailSenden.exe with "V6", so the number is already
		' stored at launch.
		altatecClass.WriteReg("V6ALTATECNummer", altatecNumber)
		altatecClass.Shell3("EmailSenden.exe", "V6", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
		' Returns whatever IsValueEmpty reports for Result, which is "" when the key is
		' missing.
		If altatecClass.IsValueEmpty(Result) Then
			Return True
		End If
		Return False
	End Function
	Public Function GetFilesProjekt(Projektnummer As String) As Boolean
		' Same order as GetFiles, with "V8" and its own registry keys.
		altatecClass.WriteReg("V8ProjektNummer", Projektnummer)
		altatecClass.Shell3("EmailSenden.exe", "V8", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
		If altatecClass.IsValueEmpty(ResultProjekt) Then
			Return True
		End If
		Return False
	End Function
End Class
