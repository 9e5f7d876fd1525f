' Starts WordModul.exe with the "AT" argument through altatecClass.Shell3, then reads the chosen
' autotext back from the ResultAT setting, whose default is "-1".
Imports brinoFen

Namespace altatec.EvmeLio
    Public Class AutoText
        Public ReadOnly Property Result() As String
            Get
                Return altatecClass.getREG("ResultAT", "-1")
            End Get
        End Property

        Public Function GetAutoText() As Boolean
            altatecClass.Shell3("WordModul.exe", "AT", "", "", True, ProcessWindowStyle.Normal, True)

            ' Success rests only on altatecClass.IsValueSet judging the ResultAT value.
            If altatecClass.IsValueSet(Result) = True Then
                Return True
            End If
            Return False
        End Function

    End Class
End Namespace
