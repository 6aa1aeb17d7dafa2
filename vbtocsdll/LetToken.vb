''' <summary>
''' Token for the Let keyword; it counts as a LINQ clause token and is written as lowercase let in
''' C#.
''' </summary>
Public Class LetToken
    Inherits LinqKeywordToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Let"
        End Get
    End Property

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "let"
    End Function

End Class
