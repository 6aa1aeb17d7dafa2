''' <summary>
''' Abstract base for shift operator tokens, giving all of them operator precedence 8.
''' </summary>
Public MustInherit Class ShiftToken
    Inherits OperatorToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShiftToken() As Boolean
        Return True
    End Function
    Public Overrides Function OperatorPrecedence() As Integer
        Return 8
    End Function
End Class
