''' <summary>
''' Represents VB's &amp;= compound assignment, which reports itself as a concatenation assignment
''' and is written as C#'s +=, because C# joins strings with +.
''' </summary>
Public NotInheritable Class ConcatenationEqualsToken
    Inherits AssignmentToken

    Public Overrides Function IsConcatenationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "&="
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "+="
    End Function

End Class
