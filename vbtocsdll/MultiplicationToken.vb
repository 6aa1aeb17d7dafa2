''' <summary>
''' Operator token for *, with precedence 3; unlike ModulusToken it adds no ToTargetLanguage
''' override here, only its keyword and type check.
''' </summary>
Public NotInheritable Class MultiplicationToken
    Inherits MathematicalOperatorToken

#Region "Class Model Behavior"
    Public Overrides Function IsMultiplicationToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*"
        End Get
    End Property
#End Region

    Public Overrides Function OperatorPrecedence() As Integer
        Return 3
    End Function
End Class
