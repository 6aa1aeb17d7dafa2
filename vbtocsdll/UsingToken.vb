''' <summary>
''' Keyword token for Using that identifies itself as a Using token and converts to the C# using
''' keyword.
''' </summary>
Public NotInheritable Class UsingToken
    Inherits KeywordToken

    Public Overrides Function IsUsingToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Using"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "using"
    End Function
End Class
