''' <summary>
''' Token for the Join keyword; it counts as a LINQ clause token and converts to an empty string, so
''' the output comes from the clause it starts.
''' </summary>
Public Class JoinToken
    Inherits LinqKeywordToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Join"
        End Get
    End Property

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ""
    End Function

End Class
