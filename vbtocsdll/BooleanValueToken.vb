''' <summary>
''' Abstract base for Boolean literal keywords, with IsBooleanValueToken sealed to return true.
''' </summary>
Public MustInherit Class BooleanValueToken
    Inherits KeywordToken
    Protected Sub New()
        Call MyBase.New()
    End Sub
    Public NotOverridable Overrides Function IsBooleanValueToken() As Boolean
        Return True
    End Function
End Class
