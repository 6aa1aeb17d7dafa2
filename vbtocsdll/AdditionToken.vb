' Represents the plus operator as a mathematical operator token that also counts as a string
' operator, with keyword "+" and operator precedence 6.
Option Strict On
Option Explicit On

Public NotInheritable Class AdditionToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsAdditionToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsStringOperator() As Boolean
        ' True because VB's + also concatenates strings.
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "+"
        End Get
    End Property

    Public Overrides Function OperatorPrecedence() As Integer
        Return 6
    End Function
End Class
