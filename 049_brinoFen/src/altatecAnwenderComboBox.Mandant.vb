Partial Public Class altatecAnwenderComboBox
    ''' <summary>
    ''' The client (Mandant) whose users are listed; empty for all (016_SHTMLEmail sets MandantID="").
    ''' </summary>
    Public Property MandantID As String = ""
End Class
