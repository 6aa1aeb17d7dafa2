''' <summary>
''' Keyword token for Strict, recognised through IsStrictToken and carrying Strict as its keyword.
''' </summary>
Public NotInheritable Class StrictToken
    Inherits KeywordToken
    Public Overrides Function IsStrictToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Strict"
        End Get
    End Property
End Class
