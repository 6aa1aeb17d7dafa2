Public Class FromToken
    Inherits LinqExpressionStartingToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "From"
        End Get
    End Property

    Public Overrides Function IsFromToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' From writes no text of its own, so the keyword does not appear in the C# output.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' convert the From token when it Is the start of a collection initialization lambda expression
        'CollectionInitExpression c = new CollectionInitExpression { From i In arr1 Where i>1 };
        Return ""
    End Function

    ''' <summary>
    ''' After a closing paren, From starts a query only when the parenthesised group follows a
    ''' lambda routine token. Any other From after ")" is not a query.
    ''' </summary>
    Public Overrides Function IsLinqExpressionStartingToken() As Boolean
        Dim pt As Token = Me.PrevLogicalToken
        If pt IsNot Nothing AndAlso pt.IsRightParenToken Then
            Dim lp As LeftParenToken = CType(pt, RightParenToken).MatchingLeftParenToken
            If lp IsNot Nothing AndAlso lp.PrevLogicalToken IsNot Nothing Then
                pt = lp.PrevLogicalToken
                If pt.IsLambdaRoutineToken Then
                    Return True
                End If
            End If
            Return False
        End If

        ' Falls nach From ein Arraystart kommt, ist es kein Linq
        Dim nt = Me.NextLogicalToken
        ' "From" followed by an array start is a collection initializer, not a query.
        If nt IsNot Nothing AndAlso nt.IsArrayStartToken() Then Return False

        Return MyBase.IsLinqExpressionStartingToken()

    End Function

End Class
