''' <summary>
''' Converts VB's IsNot reference comparison to C#'s "!=". It allows an implicit line continuation
''' after itself and reports precedence 9 so expressions are ordered relative to other operators.
''' </summary>
Public NotInheritable Class IsNotToken
    Inherits KeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides Function IsIsNotToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "IsNot"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "!="
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        Return 9
    End Function

End Class
