''' <summary>
''' Keyword token for Compare; it does not override ToTargetLanguage.
''' </summary>
Public NotInheritable Class CompareToken
Inherits KeywordToken

    Public Overrides Function IsCompareToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Compare"
        End Get
    End Property

End Class
