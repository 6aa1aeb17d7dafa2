''' <summary>
''' Keyword token for Try that gives its keyword text and identifies itself as a Try token.
''' </summary>
Public NotInheritable Class TryToken
    Inherits KeywordToken

    Public Overrides Function IsTryToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Try"
        End Get
    End Property
End Class
