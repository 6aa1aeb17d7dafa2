''' <summary>
''' Splits a LINQ query's tokens into clause objects and renders them as C#. PopulateFrom must run
''' first: it walks logical tokens from the starting keyword and cuts a clause at each top-level
''' clause keyword. It also links Into clauses to grouping clauses and On clauses to joins, and
''' recurses into Select ... From subqueries. ToTargetLanguage then emits the clauses in order,
''' keeping query syntax until a function clause switches it to method calls. It reworks Aggregate
''' ... Into through PopulatePreAgg and ConvertAggregateClause. LinqCurrentVariables carries the
''' range variables in scope from clause to clause, here and in ResolveTerm.
''' </summary>
Public NotInheritable Class LinqQueryExpression
    Inherits VBConverterObject

    Public Clauses As List(Of LinqClause)
    Dim LogicalLine As LogicalLine

    ''' <summary>
    ''' i is the index of the query's starting token. The return value counts the logical tokens
    ''' after it that belong to the query, and the same count is stored on that token. The code
    ''' treats the current token as sitting at index i + tokenCount + 1.
    ''' </summary>
    Public Function PopulateFrom(tc As TokenCollection, i As Integer) As Integer
        Dim tokenCount = 0
        Try
            ' Back reference from the starting token to this query. A nested subquery is recorded
            ' the same way, on its own From token, and is not added to Clauses.
            CType(tc(i), LinqExpressionStartingToken).LinqQueryExpression = Me
            Clauses = New List(Of LinqClause)
            LogicalLine = tc(0).LogicalLine
            Dim currentToken = tc.Contents(i)
            Dim parenCtr = 0
            Dim arrayCtr = 0
            Dim lastTokenPos = i
            Dim previousClauseType As LinqClauseType
            Dim previousClauseToken As Token = tc(i)
            ' The starting keyword opens the first clause.
            previousClauseType = ClauseType(currentToken)
            currentToken = currentToken.NextLogicalToken
            Do Until currentToken Is Nothing
                If currentToken.IsLeftParenToken Then
                    parenCtr += 1
                ElseIf currentToken.IsRightParenToken Then
                    parenCtr -= 1
                    ' A closing parenthesis with no opener inside the query belongs to the
                    ' enclosing expression, so the query ends before it. The array case below
                    ' works the same way.
                    If parenCtr < 0 Then Exit Do
                ElseIf currentToken.IsArrayStartToken Then
                    arrayCtr += 1
                ElseIf currentToken.IsArrayEndToken Then
                    arrayCtr -= 1
                    If arrayCtr < 0 Then Exit Do
                Else
                    ' At bracket depth zero an XML hole end closes the query.
                    If (currentToken.IsXMLHoleEndToken AndAlso parenCtr = 0 AndAlso arrayCtr = 0) OrElse
                       (currentToken.IsCommaToken AndAlso currentToken.PrevLogicalToken.IsDistinctToken) Then
                        Exit Do 'Occurs when a Distinct Token is the second token in a XMLLiteral end of a LinqExpression.
                    ElseIf currentToken.IsLinqClauseToken AndAlso parenCtr = 0 AndAlso arrayCtr = 0 Then

                        ' Only keywords at bracket depth zero can start a clause. The branches
                        ' below exclude keyword positions that do not start one.
                        If currentToken.GetType Is GetType(GroupToken) AndAlso (currentToken.PrevLogicalToken.GetType Is GetType(CommaToken) OrElse currentToken.PrevLogicalToken.GetType Is GetType(IntoToken)) Then
                            ' This is a "Group X By Y" clause so don't do anything
                        ElseIf currentToken.GetType Is GetType(OrderToken) AndAlso currentToken.NextLogicalToken IsNot Nothing AndAlso currentToken.NextLogicalToken.GetType IsNot GetType(ByToken) Then
                            ' This "Order" is not followed by "By" so don't do anything
                        ElseIf currentToken.GetType Is GetType(JoinToken) And currentToken.PrevLogicalToken.GetType Is GetType(GroupToken) Then
                            ' This is a "Group X By Y Into Z Join A..." clause - This is handled from the Converter code for Into token.
                        ElseIf currentToken.IsFromToken AndAlso currentToken.PrevLogicalToken IsNot Nothing AndAlso currentToken.PrevLogicalToken.IsSelectToken Then
                            ' This is a Select.. From subquery.
                            Dim newLinqQueryExpression = New LinqQueryExpression
                            ' The subquery's PopulateFrom begins at the From token and returns the
                            ' count of tokens after it. Adding that count leaves the current token
                            ' on the subquery's last token, so the shared increment below resumes
                            ' just past the subquery.
                            tokenCount += newLinqQueryExpression.PopulateFrom(tc, i + tokenCount + 1)
                            currentToken = tc(i + tokenCount + 1)
                        ElseIf currentToken.PrevLogicalToken IsNot Nothing AndAlso (currentToken.PrevLogicalToken.IsSelectToken OrElse currentToken.PrevLogicalToken.IsCommaToken OrElse currentToken.PrevLogicalToken.IsInToken) Then
                            ' This is an object initializer. 
                        ElseIf (currentToken.IsSelectToken AndAlso currentToken.NextLogicalToken IsNot Nothing AndAlso currentToken.NextLogicalToken.IsCaseToken) Then
                            ' This is a Select Case in a LINQ Select
                            Exit Do
                        Else
                            ' Closes the previous clause, from the token after its keyword to the
                            ' token before this keyword. For "From x In xs Where x > 1" starting
                            ' at 0, Where is reached with tokenCount 3. The From clause then spans
                            ' 1 to 3, and lastTokenPos becomes 4, the index of Where.
                            AddClause(previousClauseType, tc, lastTokenPos + 1, i + tokenCount, previousClauseToken)
                            previousClauseToken = currentToken
                            lastTokenPos = i + tokenCount + 1
                            'Add the previous clause...
                            previousClauseType = ClauseType(currentToken)
                        End If
                    End If
                End If
                tokenCount += 1
                currentToken = currentToken.NextLogicalToken
            Loop
            ' Recovers the last clause keyword. The final clause runs to the last counted token,
            ' which excludes any token that ended the loop early.
            currentToken = tc(lastTokenPos)
            AddClause(previousClauseType, tc, lastTokenPos + 1, i + tokenCount, currentToken)
            CType(tc(i), LinqExpressionStartingToken).TokenCount = tokenCount
            Return tokenCount
        Catch ex As Exception
            HandleException(ex)
            Return tokenCount
        End Try
    End Function

    ''' <summary>
    ''' Maps a clause keyword to its clause kind by exact token type. Group, Skip and Take look one
    ''' token ahead to tell Group Join, Skip While and Take While apart. A token of any other type
    ''' reaches the end without a Return, so Visual Basic yields the enum's zero value. An exception
    ''' yields AggregateClause.
    ''' </summary>
    Private Function ClauseType(t As Token) As LinqClauseType
        Try
            If t.GetType Is GetType(AggregateToken) Then Return LinqClauseType.AggregateClause
            If t.GetType Is GetType(DistinctToken) Then Return LinqClauseType.DistinctClause
            If t.GetType Is GetType(FromToken) Then Return LinqClauseType.FromClause
            If t.GetType Is GetType(GroupToken) Then
                If t.NextLogicalToken.GetType Is GetType(JoinToken) Then
                    Return LinqClauseType.GroupJoinClause
                Else
                    Return LinqClauseType.GroupByClause
                End If
            End If
            If t.GetType Is GetType(IntoToken) Then Return LinqClauseType.IntoClause
            If t.GetType Is GetType(JoinToken) Then Return LinqClauseType.JoinClause
            If t.GetType Is GetType(LetToken) Then Return LinqClauseType.LetClause
            If t.GetType Is GetType(OnToken) Then Return LinqClauseType.OnClause
            If t.GetType Is GetType(OrderToken) Then Return LinqClauseType.OrderByClause
            If t.GetType Is GetType(SelectToken) Then Return LinqClauseType.SelectClause
            If t.GetType Is GetType(SkipToken) Then
                If t.NextLogicalToken.GetType Is GetType(WhileToken) Then
                    Return LinqClauseType.SkipWhileClause
                Else
                    Return LinqClauseType.SkipClause
                End If
            End If
            If t.GetType Is GetType(TakeToken) Then
                If t.NextLogicalToken.GetType Is GetType(WhileToken) Then
                    Return LinqClauseType.TakeWhileClause
                Else
                    Return LinqClauseType.TakeClause
                End If
            End If
            If t.GetType Is GetType(OrderToken) Then Return LinqClauseType.OrderByClause
            If t.GetType Is GetType(WhereToken) Then Return LinqClauseType.WhereClause

        Catch ex As Exception
            HandleException(ex)
            Return LinqClauseType.AggregateClause
        End Try
    End Function

    ''' <summary>
    ''' Builds the clause for tokens startPos to endPos inclusive and appends it to Clauses, so
    ''' clause order follows source order.
    ''' </summary>
    Private Sub AddClause(clauseType As LinqClauseType, tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        Try
            ' Drops one trailing comment token, so an end-of-line comment is not part of the
            ' clause.
            If endPos > startPos And tc(endPos).IsCommentToken Then endPos -= 1

            Select Case clauseType
                Case LinqClauseType.AggregateClause
                    Clauses.Add(New AggregateClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.DistinctClause
                    Clauses.Add(New DistinctClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.FromClause
                    Clauses.Add(New FromClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.GroupByClause
                    Clauses.Add(New GroupByClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.GroupJoinClause
                    ' Group Join, Order By, Skip While and Take While start one token later to
                    ' step over their second keyword.
                    Clauses.Add(New GroupJoinClause(tc, startPos + 1, endPos, linqKeywordToken))
                Case LinqClauseType.IntoClause
                    Dim ic = New IntoClause(tc, startPos, endPos, linqKeywordToken)
                    ' An Into attaches to the nearest earlier grouping clause that has no Into
                    ' yet. If none is free, the Into stays unattached but is still added.
                    For ci = Clauses.Count - 1 To 0 Step -1
                        If Clauses(ci).IsGroupingClause Then
                            Dim gc = CType(Clauses(ci), IGroupingClause)
                            If gc.IntoClause Is Nothing Then
                                gc.IntoClause = ic
                                ic.ParentClause = gc
                                Exit For
                            End If
                        End If
                    Next
                    Clauses.Add(ic)
                Case LinqClauseType.JoinClause
                    Clauses.Add(New JoinClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.LetClause
                    Clauses.Add(New LetClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.OnClause
                    Dim oc = New OnClause(tc, startPos, endPos, linqKeywordToken)
                    ' An On pairs, in the same backward search, with the nearest earlier join that
                    ' still has no On.
                    For ci = Clauses.Count - 1 To 0 Step -1
                        If Clauses(ci).IsLinqJoinClause Then
                            Dim jc = CType(Clauses(ci), LinqJoinClause)
                            If jc.OnClause Is Nothing Then
                                jc.OnClause = oc
                                oc.JoinClause = jc
                                Exit For
                            End If
                        End If
                    Next
                    Clauses.Add(oc)
                Case LinqClauseType.OrderByClause
                    Clauses.Add(New OrderByClause(tc, startPos + 1, endPos, linqKeywordToken))
                Case LinqClauseType.SelectClause
                    Clauses.Add(New SelectClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.SkipClause
                    Clauses.Add(New SkipClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.SkipWhileClause
                    Clauses.Add(New SkipWhileClause(tc, startPos + 1, endPos, linqKeywordToken))
                Case LinqClauseType.TakeClause
                    Clauses.Add(New TakeClause(tc, startPos, endPos, linqKeywordToken))
                Case LinqClauseType.TakeWhileClause
                    Clauses.Add(New TakeWhileClause(tc, startPos + 1, endPos, linqKeywordToken))
                Case LinqClauseType.WhereClause
                    Clauses.Add(New WhereClause(tc, startPos, endPos, linqKeywordToken))
            End Select
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim fullOutput As New System.Text.StringBuilder
        Try
            Dim currentOutputMode = LinqOutputMode.LinqSyntax
            Dim newOutputMode As LinqOutputMode
            Dim currentVariables = New LinqCurrentVariables
            Dim selectConverted = False
            ' State for Aggregate handling. preAgg holds the text produced before the first
            ' Aggregate clause, and preAggSelectVar holds the lambda parameter PopulatePreAgg
            ' picks for it. preAggCurrentVariables is a copy of the range variables at that point.
            Dim preAgg As System.Text.StringBuilder = Nothing
            Dim preAggClause As AggregateClause = Nothing
            Dim preAggSelectVar As String = ""
            Dim preAggCurrentVariables As LinqCurrentVariables = Nothing
            For i = 0 To Clauses.Count - 1
                Dim t = Clauses(i)
                If TypeOf t Is LinqFunctionClause Then
                    newOutputMode = LinqOutputMode.FunctionSyntax
                End If
                ' On the switch from query syntax to method calls, the query so far is closed with
                ' a default select if it has none. It is then wrapped in parentheses so the next
                ' method call can chain on it.
                If newOutputMode = LinqOutputMode.FunctionSyntax AndAlso currentOutputMode = LinqOutputMode.LinqSyntax Then
                    If Not selectConverted Then
                        fullOutput.Append(currentVariables.DefaultSelectClause(preAggSelectVar, preAggCurrentVariables))
                        selectConverted = True
                    End If
                    fullOutput = New System.Text.StringBuilder("(" & fullOutput.ToString() & ")")
                End If
                If t.GetType Is GetType(AggregateClause) Then
                    If preAggClause Is Nothing Then
                        ' The first Aggregate moves everything written so far into preAgg and
                        ' restarts fullOutput. The aggregate's own source is built separately, and
                        ' ConvertAggregateClause joins the two.
                        preAgg = New System.Text.StringBuilder(fullOutput.ToString())
                        fullOutput = New System.Text.StringBuilder
                        preAggClause = CType(t, AggregateClause)
                        PopulatePreAgg(preAgg, currentVariables, newOutputMode, selectConverted, preAggClause, preAggSelectVar)
                        If preAgg.Length > 0 Then
                            ' Variables are copied only when there was earlier text to project.
                            preAggCurrentVariables = currentVariables.Copy
                        End If
                    Else
                        ' A later Aggregate is skipped together with every clause up to and
                        ' including its own Into: i is set to the Into's index and Next steps past
                        ' it. If no matching Into exists, the clause falls through and is
                        ' processed normally.
                        Dim c = t
                        For j = i To Clauses.Count - 1
                            If Clauses(j).GetType Is GetType(IntoClause) Then
                                Dim icc = CType(Clauses(j), IntoClause)
                                If icc.ParentClause Is c Then
                                    i = j
                                    GoTo ContinueLoop
                                End If
                            End If
                        Next
                    End If
                End If
                ' The Into that closes the first Aggregate replaces fullOutput with the combined
                ' aggregate expression.
                If t.GetType Is GetType(IntoClause) AndAlso DirectCast(t, IntoClause).ParentClause Is preAggClause Then
                    If currentOutputMode = LinqOutputMode.LinqSyntax Then
                        If Not selectConverted Then
                            fullOutput.Append(currentVariables.DefaultSelectClause(preAggSelectVar, preAggCurrentVariables))
                            selectConverted = True
                        End If
                    End If
                    fullOutput = ConvertAggregateClause(CType(t, IntoClause), fullOutput, preAgg, currentOutputMode, currentVariables, preAggSelectVar, newOutputMode)
                End If
                ' Query-syntax clauses are separated by a space. Child clauses are not written
                ' here, take no space and leave currentOutputMode unchanged.
                If newOutputMode = LinqOutputMode.LinqSyntax AndAlso fullOutput.Length > 0 AndAlso Not (TypeOf (t) Is IChildClause) Then
                    fullOutput.Append(" ")
                End If
                If Not TypeOf (t) Is IChildClause Then
                    currentOutputMode = newOutputMode
                    fullOutput.Append(t.ConvertToTargetLanguage(currentOutputMode, newOutputMode, currentVariables, preAggSelectVar, preAggCurrentVariables))
                End If
                ' Every clause, written or not, updates the range variables, so later clauses and
                ' the default select see the right names.
                t.ModifyCurrentVariables(currentVariables)
                If t.GetType Is GetType(SelectClause) Then selectConverted = True

ContinueLoop:
            Next
            ' A query with no Select is closed with one built from the variables still in scope.
            If Not selectConverted Then
                fullOutput.Append(currentVariables.DefaultSelectClause(preAggSelectVar, preAggCurrentVariables))
            End If
            Return fullOutput.ToString
        Catch ex As Exception
            HandleException(ex)
            Return fullOutput.ToString
        End Try
    End Function

    ''' <summary>
    ''' Builds the aggregate from s, the aggregate's source text, in one of three shapes. With no
    ''' preAgg and one aggregate the shape is "(s).Agg". With no preAgg and several aggregates it is
    ''' "new {A = (s).Agg1, B = (s).Agg2}". With preAgg, each aggregate is appended as ", Name =
    ''' (s).Agg" to the open "new {" that PopulatePreAgg left, and "})" closes it. The parentheses
    ''' around s appear only in query syntax. Only the preAgg shape forces method-call syntax,
    ''' through the ByRef newOutputMode.
    ''' </summary>
    Private Function ConvertAggregateClause(intoClause As IntoClause, s As System.Text.StringBuilder, preAgg As System.Text.StringBuilder, currentOutputMode As LinqOutputMode, currentVariables As LinqCurrentVariables, preAggSelectVar As String, ByRef newOutputMode As LinqOutputMode) As System.Text.StringBuilder
        Dim output As New System.Text.StringBuilder
        Try
            If preAgg.Length = 0 Then
                If intoClause.AggregateExpressions.Count = 1 Then
                    If currentOutputMode = LinqOutputMode.LinqSyntax Then
                        output.Append("(")
                        output.Append(s.ToString)
                        output.Append(")")
                    Else
                        output.Append(s.ToString)
                    End If
                    output.Append(".")
                    Dim expr = intoClause.AggregateExpressions(0).Expression
                    If expr.ContentsCount > 0 Then
                        ' The Into clause supplies the lambda parameter name, given the base "a",
                        ' which becomes the input variable of the aggregate expression.
                        Dim functionVariable = intoClause.GetFunctionVariableName(currentVariables, "a")
                        expr.ApplyLambdaInputVariable(functionVariable, currentVariables)
                        ' Make sure this variable is NOT shared.
                        If expr.ContentsCount > 3 AndAlso expr(0).IsIdentifierReferenceToken AndAlso expr(1).IsLeftParenToken Then
                            CType(expr(1), LeftParenToken).LambdaVar = functionVariable
                        End If
                        output.Append(intoClause.AggregateExpressions(0).Expression.ToTargetLanguage)
                    End If
                Else
                    output.Append("new {")
                    Dim ctr = 0
                    For Each expr In intoClause.AggregateExpressions
                        If ctr > 0 Then output.Append(", ")
                        output.Append(expr.Name)
                        output.Append(" = ")
                        If currentOutputMode = LinqOutputMode.LinqSyntax Then
                            output.Append("(")
                            output.Append(s.ToString)
                            output.Append(")")
                        Else
                            output.Append(s.ToString)
                        End If
                        output.Append(".")
                        Dim functionVariable = intoClause.GetFunctionVariableName(currentVariables, "a")
                        expr.Expression.ApplyLambdaInputVariable(functionVariable, currentVariables)
                        ' Make sure this variable is NOT shared.
                        If expr.Expression.ContentsCount > 3 AndAlso expr.Expression(0).IsIdentifierReferenceToken AndAlso expr.Expression(1).IsLeftParenToken Then
                            CType(expr.Expression(1), LeftParenToken).LambdaVar = functionVariable
                        End If
                        output.Append(expr.Expression.ToTargetLanguage)
                        ctr += 1
                    Next
                    output.Append("}")
                End If
            Else
                output.Append(preAgg.ToString)
                For Each expr In intoClause.AggregateExpressions
                    output.Append(", ")
                    output.Append(expr.Name)
                    output.Append(" = ")
                    If currentOutputMode = LinqOutputMode.LinqSyntax Then
                        output.Append("(")
                        output.Append(s.ToString)
                        output.Append(")")
                    Else
                        output.Append(s.ToString)
                    End If
                    output.Append(".")
                    Dim functionVariable = intoClause.GetFunctionVariableName(currentVariables, "a")
                    expr.Expression.ApplyLambdaInputVariable(functionVariable, currentVariables)
                    ' Make sure this variable is NOT shared.
                    If expr.Expression.ContentsCount > 3 AndAlso expr.Expression(0).IsIdentifierReferenceToken AndAlso expr.Expression(1).IsLeftParenToken Then
                        CType(expr.Expression(1), LeftParenToken).LambdaVar = functionVariable
                    End If
                    output.Append(expr.Expression.ToTargetLanguage)
                Next
                output.Append("})")
                newOutputMode = LinqOutputMode.FunctionSyntax
            End If
            Return output
        Catch ex As Exception
            HandleException(ex)
            Return output
        End Try
    End Function


    ''' <summary>
    ''' Does nothing when no text preceded the Aggregate. Otherwise it turns that text into
    ''' "&lt;query&gt;.Select(s =&gt; new {" followed by the range variables, with the query
    ''' parenthesised in query syntax. The brace is left open for ConvertAggregateClause to fill and
    ''' close. preAgg is ByRef because the wrapping creates a new builder the caller must receive,
    ''' and preAggSelectVar returns the chosen parameter name.
    ''' </summary>
    Private Sub PopulatePreAgg(ByRef preAgg As System.Text.StringBuilder, currentVariables As LinqCurrentVariables, newOutputMode As LinqOutputMode, selectConverted As Boolean, aggClause As AggregateClause, ByRef preAggSelectVar As String)
        Try
            If preAgg.Length > 0 Then
                If newOutputMode = LinqOutputMode.LinqSyntax AndAlso Not selectConverted Then
                    preAgg.Append(currentVariables.DefaultSelectClause("", Nothing))
                End If
                If newOutputMode = LinqOutputMode.LinqSyntax Then
                    preAgg = New System.Text.StringBuilder("(" & preAgg.ToString() & ")")
                End If
                preAgg.Append(".Select(")
                preAggSelectVar = aggClause.GetFunctionVariableName(currentVariables, "s")
                preAgg.Append(preAggSelectVar)
                preAgg.Append(" => new {")
                ' With several range variables, each is listed as a member rendered against the
                ' select parameter. With one or none, the parameter itself is the only member, as
                ' in "s => new {s".
                If currentVariables.CurrentVariables.Count > 1 Then
                    Dim i = 0
                    For Each v In currentVariables.CurrentVariables
                        If i > 0 Then
                            preAgg.Append(", ")
                        End If
                        preAgg.Append(v.ConvertToTargetLanguage("", Nothing, preAggSelectVar, True))
                        i += 1
                    Next
                Else
                    preAgg.Append(preAggSelectVar)
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replays each clause's effect on the range variables in order and checks the term after each
    ''' one. The term therefore resolves against the first clause state that makes it visible.
    ''' Clauses must already be populated.
    ''' </summary>
    Public Function ResolveTerm(term As Term) As Boolean
        Try
            Dim currentVariables = New LinqCurrentVariables
            For Each clause In Clauses
                clause.ModifyCurrentVariables(currentVariables)
                If currentVariables.ResolveTerm(term) Then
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
