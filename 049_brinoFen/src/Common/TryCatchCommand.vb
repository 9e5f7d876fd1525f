' Base for commands whose work runs in SafeExecute. Execute catches any exception into
' CaughtException instead of rethrowing it and returns whether the run succeeded, while the
' derived class stores its output through AddResult.
Namespace Common
    Public MustInherit Class TryCatchCommand(Of TARG, TRESULT)
        Implements ICommand(Of TARG, TRESULT)

        Protected MustOverride Sub SafeExecute()

        Public ReadOnly Property Args As TARG
            Get
                Return _args
            End Get
        End Property
        Private _args As TARG

        Public ReadOnly Property CaughtException As Exception
            Get
                Return _caughtException
            End Get
        End Property
        Private _caughtException As Exception = Nothing

        Public ReadOnly Property ExecutedSuccessfully As Boolean
            Get
                ' Also True before the first Execute, because no exception has been stored yet.
                Return CaughtException Is Nothing
            End Get
        End Property

        Public ReadOnly Property Result As TRESULT
            Get
                Return _result
            End Get
        End Property
        Private _result As TRESULT = Nothing

        Private _executed As Boolean = False

        Protected Sub New(args As TARG)
            If Not args Is Nothing Then
                _args = args
            End If
        End Sub

        Public Function Execute() As Boolean Implements ICommand(Of TARG, TRESULT).Execute
            ' Only the exception is reset per run, so Result keeps the value of an earlier run if
            ' this run fails before calling AddResult.
            _caughtException = Nothing
            Try
                SafeExecute()
            Catch ex As Exception
                ' The exception is kept until the next run, which clears it before starting.
                _caughtException = ex
            End Try

            _executed = True
            Return ExecutedSuccessfully
        End Function

        ''' <summary>
        ''' Each call overwrites the previous result.
        ''' </summary>
        Protected Sub AddResult(res As TRESULT)
            _result = res
        End Sub
    End Class
End Namespace
