''' <summary>
''' Relational equality operator token whose keyword and C# output are both ==.
''' </summary>
Public NotInheritable Class IsEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsIsEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "=="
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "=="
    End Function

End Class
