''' <summary>
''' Token for a Sub-form lambda.
''' </summary>
Public NotInheritable Class LambdaSubToken
    Inherits LambdaRoutineToken

    Public Overrides Function IsLambdaSubToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ToVB As String
        Get
            Return "Sub"
        End Get
    End Property

End Class
