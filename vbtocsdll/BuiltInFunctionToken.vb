''' <summary>
''' Abstract keyword base for built-in functions, with IsBuiltInFunctionToken sealed to return true.
''' </summary>
Public MustInherit Class BuiltInFunctionToken
    Inherits KeywordToken
    Protected Sub New()
        Call MyBase.New()
    End Sub
    Public NotOverridable Overrides Function IsBuiltInFunctionToken() As Boolean
        Return True
    End Function
End Class
