''' <summary>
''' Token for the Into keyword; it counts as a LINQ clause token and converts to an empty string, so
''' the output comes from the clause it starts.
''' </summary>
Public Class IntoToken
    Inherits LinqKeywordToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Into"
        End Get
    End Property

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ""
    End Function

End Class
