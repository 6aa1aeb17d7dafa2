''' <summary>
''' Keyword token for Like, which allows an implicit line continuation after it and reports operator
''' precedence 9.
''' </summary>
Public NotInheritable Class LikeToken
    Inherits KeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides Function IsLikeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Like"
        End Get
    End Property

    ''' <summary>
    ''' Outputs only a comma, leaving the two Like operands separated as a pair of arguments.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ","
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        Return 9
    End Function

End Class
