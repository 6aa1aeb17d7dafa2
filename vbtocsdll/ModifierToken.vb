''' <summary>
''' Abstract keyword token kind that reports itself as a modifier through IsModifierToken.
''' </summary>
Public MustInherit Class ModifierToken
    Inherits KeywordToken

    Public Overrides Function IsModifierToken() As Boolean
        Return True
    End Function
End Class
