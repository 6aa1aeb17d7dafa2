''' <summary>
''' Keyword token for Step, recognised through IsStepToken and carrying Step as its keyword.
''' </summary>
Public NotInheritable Class StepToken
    Inherits KeywordToken
    Public Overrides Function IsStepToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Step"
        End Get
    End Property
End Class
