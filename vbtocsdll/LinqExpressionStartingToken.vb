''' <summary>
''' Base for keyword tokens that start a query expression; it holds the parsed query and how many
''' logical-line tokens the query spans.
''' </summary>
Public MustInherit Class LinqExpressionStartingToken
    Inherits LinqKeywordToken

    Public LinqQueryExpression As LinqQueryExpression

    Public TokenCount As Integer

    Public Overrides Function IsLinqExpressionStartingToken() As Boolean
        Return True
    End Function

    Public Function ContainsToken(t As Token) As Boolean
        Try
            ' Tokens are compared by reference across TokenCount positions starting at this
            ' token's own index, so an equal but distinct token does not count.
            For i = LogicalLineIndex To LogicalLineIndex + TokenCount - 1
                If LogicalLineTokenCollection(i) Is t Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

End Class
