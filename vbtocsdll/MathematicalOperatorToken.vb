Option Explicit On 
Option Strict On
''' <summary>
''' Base for arithmetic operator tokens. Every subclass answers true to IsMathematicalOperatorToken.
''' </summary>
Public MustInherit Class MathematicalOperatorToken
    Inherits OperatorToken


    '* Returns true if this is a MathematicalOperatorToken token 
    Public Overrides Function IsMathematicalOperatorToken() As Boolean
        Return True
    End Function


End Class
