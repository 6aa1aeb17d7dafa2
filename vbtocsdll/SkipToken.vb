' Skip keyword token: a LINQ clause token rendered as lowercase skip with no padding, unlike the
' space-padded where of WhereToken.
Option Strict On
Option Explicit On
Public Class SkipToken
    Inherits LinqKeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Skip"
        End Get
    End Property

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "skip"
    End Function
End Class
