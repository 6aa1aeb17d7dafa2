''' <summary>
''' Token for the Operator keyword; OperatorLine uses its type to recognise operator declarations,
''' and it converts to C#'s "operator".
''' </summary>
Public Class OperatorKeywordToken
    Inherits ModifierToken

    Public Overrides Function IsOperatorKeywordToken() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "operator"
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Operator"
        End Get
    End Property

End Class
