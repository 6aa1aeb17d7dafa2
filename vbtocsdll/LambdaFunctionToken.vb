''' <summary>
''' Token for the Function keyword that starts a lambda. It reports itself as a lambda function,
''' writes back to VB as "Function", and keeps a settable iterator flag that starts as False.
''' </summary>
Public NotInheritable Class LambdaFunctionToken
    Inherits LambdaRoutineToken

    Private _isIterator As Boolean = False

    Public Overrides Function IsLambdaFunctionToken() As Boolean
        Return True
    End Function

    Public Overrides Property IsIterator As Boolean
        Get
            Return _isIterator
        End Get
        Set(value As Boolean)
            _isIterator = value
        End Set
    End Property

    Public Overrides ReadOnly Property ToVB As String
        Get
            Return "Function"
        End Get
    End Property

End Class
