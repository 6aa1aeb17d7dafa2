''' <summary>
''' Holds one item of a LINQ clause, which is an optional range name bound with "=" to an
''' expression, and renders it as C#. The token-range constructor splits the tokens into the name,
''' an optional declared type and the expression tokens. Name reports the name the item is known by.
''' ConvertToTargetLanguage writes the type, name, an optional prefix and the expression, in that
''' order.
''' </summary>
Public Class LinqExpression
    Public RangeNameToken As RangeNameToken
    ''' <summary>
    ''' Set only by the type-parsing constructor path when an equals token is found, and read only
    ''' when ConvertToTargetLanguage is asked for type information.
    ''' </summary>
    Private VDef As VariableDefinition
    Public Expression As StatementTokenCollection
    Public Sub New()
    End Sub

    Public Sub New(Name As RangeNameToken)
        RangeNameToken = Name
        ' A bare range name with no expression, so ConvertToTargetLanguage emits only the name,
        ' prefixed or rewritten to the lambda input variable.
        Expression = Nothing
    End Sub

    ''' <summary>
    ''' startPos and endPos are inclusive indexes into tc. Any exception goes to HandleException,
    ''' and fields set before it stay set.
    ''' </summary>
    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, Optional parseTypeInfo As Boolean = False)
        Me.New()
        Try
            If parseTypeInfo Then
                Dim equalsPos = -1
                ' Only the first equals token counts, so in "n As Integer = a = b" the later "="
                ' stays inside the expression.
                For i = startPos To endPos
                    If tc(i).IsEqualsToken Then
                        equalsPos = i
                        Exit For
                    End If
                Next
                If equalsPos <> -1 Then
                    ' The declaration part is the tokens from startPos to just before the equals.
                    ' ConvertToTargetLanguage later reads its type, generic arguments and array
                    ' part.
                    VDef = New VariableDefinition(tc(startPos).LogicalLine, startPos, equalsPos - 1)
                    RangeNameToken = New RangeNameToken(tc(startPos))
                    Expression = New StatementTokenCollection(tc, equalsPos + 1, endPos)
                Else
                    ' With no equals token the whole range is the expression and no range name is
                    ' set.
                    Expression = New StatementTokenCollection(tc, startPos, endPos)
                End If
            Else
                Dim s As Integer = startPos
                ' The startPos < endPos test guarantees that index startPos + 1 exists. Only an
                ' exact EqualsToken in second position marks "name = expr", so "x = 1" gives name
                ' x and an expression starting at startPos + 2.
                If startPos < endPos AndAlso tc(startPos + 1).GetType Is GetType(EqualsToken) Then
                    ' The equals token inside tc itself is retagged as an assignment, so later
                    ' conversion of the same token sees it that way.
                    CType(tc(startPos + 1), EqualsToken).EqualsType = EqualsTypeEnum.Assignment
                    RangeNameToken = New RangeNameToken(tc(startPos))
                    s = startPos + 2
                End If
                Expression = New StatementTokenCollection(tc, s, endPos)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without a range name, the name comes from the expression: a lone identifier, or an
    ''' identifier whose parenthesised list ends the expression, yields that identifier's last term.
    ''' For "Sum(x)" the tokens are Sum ( x ), and the "(" matches the final ")", so Sum's last term
    ''' is returned. "Sum(x) + 1" fails the match and gives "".
    ''' </summary>
    Public Function Name() As String
        Try
            If RangeNameToken IsNot Nothing Then
                Return RangeNameToken.Value
            Else
                If Expression IsNot Nothing AndAlso Expression.ContentsCount > 0 AndAlso Expression.Token(0).IsIdentifierReferenceToken Then
                    If Expression.ContentsCount = 1 Then
                        Return CType(Expression.Token(0), IdentifierReferenceToken).LastTerm.Term
                    ElseIf Expression.ContentsCount > 2 AndAlso Expression.Token(1).IsLeftParenToken AndAlso CType(Expression.Token(1), LeftParenToken).MatchingRightParenToken Is Expression.Token(Expression.ContentsCount() - 1) Then
                        Return CType(Expression.Token(0), IdentifierReferenceToken).LastTerm.Term
                    End If
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' expressionPrefix goes before the expression, or before the bare name when there is no
    ''' expression. With convertRangeName False, an existing name is dropped and only the expression
    ''' is written. For example, name t, expression x and prefix s give "t = s.x".
    ''' </summary>
    Public Function ConvertToTargetLanguage(Optional expressionPrefix As String = "",
                                            Optional preAggVar As String = "",
                                            Optional preAggCurrentVariables As LinqCurrentVariables = Nothing,
                                            Optional convertRangeName As Boolean = True,
                                            Optional outputTypeInfo As Boolean = False) As String
        Try
            Dim b As New System.Text.StringBuilder
            If outputTypeInfo AndAlso VDef IsNot Nothing Then
                If VDef.Type IsNot Nothing Then
                    ' Square brackets are stripped from the type text. b holds only the type at
                    ' this point, so the Replace on the builder touches nothing else.
                    b.Append(Replace(VDef.Type.ToTargetLanguage(), "[", ""))
                    b.Replace("]", "")
                End If
                If VDef.GenericTypeValues IsNot Nothing Then
                    b.Append(VDef.GenericTypeValues.ToTargetLanguage)
                End If
                If VDef.ArrayDefinition IsNot Nothing Then
                    b.Append(VDef.ArrayDefinition.ToTargetLanguage)
                End If
                ' The separating space is added only when some type text was written.
                If b.Length > 0 Then
                    b.Append(" ")
                End If
            End If
            If RangeNameToken IsNot Nothing AndAlso convertRangeName Then
                If expressionPrefix.Length > 0 AndAlso Expression Is Nothing Then
                    b.Append(expressionPrefix)
                    b.Append(".")
                End If
                ' Rewriting to the lambda input variable applies only to a bare name with no
                ' prefix, so a prefix takes precedence.
                If expressionPrefix.Length = 0 AndAlso preAggVar.Length > 0 AndAlso Expression Is Nothing Then
                    RangeNameToken.ApplyLambdaInputVariable(preAggVar, preAggCurrentVariables)
                End If
                b.Append(RangeNameToken.ToTargetLanguage)
                If Expression IsNot Nothing Then
                    b.Append(" = ")
                    If expressionPrefix.Length > 0 Then
                        b.Append(expressionPrefix)
                        b.Append(".")
                    End If
                    b.Append(Expression.ToTargetLanguage)
                End If
            ElseIf Expression IsNot Nothing Then
                If expressionPrefix.Length > 0 Then
                    b.Append(expressionPrefix)
                    b.Append(".")
                End If
                b.Append(Expression.ToTargetLanguage())
            End If
            Return b.ToString
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
End Class
