Public Class FileSizeConverter
	Public Shared Function ToString(size As Long)
		Dim kb As Double = size / 1024

		' Above 100 KB this switches to MB: 204800 bytes gives "ca. 0.20 MB".
		If kb > 100 Then
			Dim mb = kb / 1024
			Return String.Format("ca. {0:0.00} MB", mb)
		End If

		Return String.Format("ca. {0:0.00} KB", kb)
	End Function
End Class
