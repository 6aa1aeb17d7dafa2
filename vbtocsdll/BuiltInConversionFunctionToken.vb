''' <summary>
''' Abstract base for built-in conversion functions; each subclass must give its target type both as
''' a string and as an ExternalType.
''' </summary>
Public MustInherit Class BuiltInConversionFunctionToken
    Inherits BuiltInFunctionToken
    Public MustOverride Function TargetType() As String
    Public MustOverride Function ExternalType() As ExternalType
    Public Sub New()
        Call MyBase.New()
    End Sub
    Public Overrides Function IsBuiltInConversionFunctionToken() As Boolean
        Return True
    End Function

End Class
