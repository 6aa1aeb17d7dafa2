''' <summary>
''' Minus operator token whose precedence depends on its position: unary negation returns 2 and
''' binary subtraction returns 6.
''' </summary>
Public NotInheritable Class SubtractionToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsSubtractionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "-"
        End Get
    End Property

    Public Overrides Function OperatorPrecedence() As Integer
        If IsNegation Then Return 2
        Return 6
    End Function

    ''' <summary>
    ''' A minus is unary at the start of a line, after an open paren or a comma, or after any token
    ''' whose OperatorPrecedence is below 99.
    ''' </summary>
    Private Function IsNegation() As Boolean
        Dim t As Token = PrevLogicalToken
        If t Is Nothing Then Return True
        If t.IsLeftParenToken Then Return True
        If t.IsCommaToken Then Return True
        If t.OperatorPrecedence < 99 Then Return True
        Return False
    End Function
End Class
