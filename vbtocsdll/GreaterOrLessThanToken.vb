''' <summary>
''' Abstract base for greater-than and less-than style relational tokens. When ForStringComparison
''' is set, the token emits a comma in place of the operator. Subclasses supply
''' StringCompareCondition.
''' </summary>
Public MustInherit Class GreaterOrLessThanToken
    Inherits RelationalOperatorToken

    Public ForStringComparison As Boolean = False

    Public MustOverride Function StringCompareCondition() As String

    Public Overrides Function IsGreaterOrLessThanToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If ForStringComparison Then
            Return ","
        Else
            Return MyBase.ToTargetLanguage(qualifier)
        End If
    End Function

End Class
