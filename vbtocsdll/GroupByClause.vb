''' <summary>
''' Represents a LINQ Group By clause by splitting its tokens into grouped fields (before By) and
''' key expressions (after By). It then emits either C# query syntax ("group ... by ... into g let
''' ...") or a GroupBy(...).Select(...) method chain, depending on the incoming output mode.
''' Aggregates are read from IntoClause, which must be assigned before ModifyCurrentVariables,
''' ConvertToTargetLanguage or ResolveTerm are called, since each of them dereferences it. After
''' this clause, the variables in scope are reset to the named keys and the aggregates, and the
''' output mode becomes function syntax.
''' </summary>
Public Class GroupByClause
    Inherits LinqClause


    Implements IGroupingClause

    Private _IntoClause As IntoClause

    Public ListFields As New List(Of LinqExpression)
    Public KeyExpressions As New List(Of LinqExpression)
    Public AggregateExpressions As New List(Of LinqExpression)

    Public Sub New()

    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)

        ' These depth counters are shared by both parsing loops. Commas and By split only at depth
        ' zero, so "Group f(a, b) By k" keeps f(a, b) as a single field.
        Dim unclosedParenCount As Integer = 0
        Dim unclosedArrayStartCount As Integer = 0
        Dim expStartPos = startPos
        Try

            ' assume first expressions are fields to group by
            Dim i As Integer

            'Parse the Fields Expressions
            For i = startPos To endPos
                Dim tk As Token = tc(i)
                If tk.IsLeftParenToken Then
                    unclosedParenCount += 1
                ElseIf tk.IsRightParenToken Then
                    unclosedParenCount -= 1
                ElseIf tk.IsArrayStartToken Then
                    unclosedArrayStartCount += 1
                ElseIf tk.IsArrayEndToken Then
                    unclosedArrayStartCount -= 1
                ElseIf tk.GetType Is GetType(ByToken) AndAlso unclosedParenCount = 0 AndAlso unclosedArrayStartCount = 0 Then
                    Exit For
                ElseIf tk.IsCommaToken AndAlso unclosedParenCount = 0 AndAlso unclosedArrayStartCount = 0 Then
                    ListFields.Add(New LinqExpression(tc, expStartPos, i - 1, False))
                    expStartPos = i + 1
                End If
            Next i
            ' Example with tokens "a , b By k" and startPos 0: the comma at 1 adds field 0..0 and
            ' sets expStartPos to 2; By at 3 exits with i = 3; since 2 < 3, field 2..2 is added.
            ' For "Group By k", By sits at startPos, so ListFields stays empty. With no By at all,
            ' i ends at endPos + 1 and the last field runs to endPos.
            If expStartPos < i Then
                ListFields.Add(New LinqExpression(tc, expStartPos, i - 1, False))
            End If

            'Parse the Key Expressions
            expStartPos = i + 1
            For i = expStartPos To endPos
                Dim tk As Token = tc(i)
                If tk.IsLeftParenToken Then
                    unclosedParenCount += 1
                ElseIf tk.IsRightParenToken Then
                    unclosedParenCount -= 1
                ElseIf tk.IsArrayStartToken Then
                    unclosedArrayStartCount += 1
                ElseIf tk.IsArrayEndToken Then
                    unclosedArrayStartCount -= 1
                ElseIf tk.IsCommaToken AndAlso unclosedParenCount = 0 AndAlso unclosedArrayStartCount = 0 Then
                    KeyExpressions.Add(New LinqExpression(tc, expStartPos, i - 1, False))
                    expStartPos = i + 1
                End If
            Next i

            ' The final key, from the last top-level comma to endPos, is always added, so a
            ' successful parse leaves at least one key expression.
            KeyExpressions.Add(New LinqExpression(tc, expStartPos, endPos, False))

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Property IntoClause As IntoClause Implements IGroupingClause.IntoClause
        Get
            Return _IntoClause
        End Get
        Set(value As IntoClause)
            _IntoClause = value
        End Set
    End Property

    Public Overrides Function IsGroupingClause() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The previous scope is discarded; only named keys and the aggregates stay visible. An unnamed
    ''' aggregate is registered under the converted text of its expression's first token.
    ''' </summary>
    Public Overrides Sub ModifyCurrentVariables(ByVal currentVariables As LinqCurrentVariables)

        ' can only select variables defined in this group by, so start this over with only the Key Expressions defined
        Try
            currentVariables.Clear()

            For Each lex In KeyExpressions
                If lex.Name <> "" Then
                    currentVariables.Add(lex.Name, Me)
                End If
            Next
            For Each lex In Me.IntoClause.AggregateExpressions
                Dim varName As String = lex.Name
                If varName = "" Then
                    varName = lex.Expression.FirstLogicalToken.ToTargetLanguage
                End If
                currentVariables.Add(varName, Me)
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode,
                                                      ByRef newOutputMode As LinqOutputMode,
                                                      ByVal currentVariables As LinqCurrentVariables,
                                                      preAggSelectVar As String,
                                                      preAggCurrentVariables As LinqCurrentVariables) As String

        Dim sb As New System.Text.StringBuilder
        Try

            ' group by always changes the output mode to function syntax
            newOutputMode = LinqOutputMode.FunctionSyntax

            If CurrentProject IsNot Nothing Then
                If CurrentProject.IsVS2010OrGreater Then
                    If LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                        sb.Append(vbCrLf)
                    End If
                End If
            End If

            ' In query syntax the grouped element is emitted bare when there is a single field.
            ' Several fields are wrapped in an anonymous "new {...}".
            If currentOutputMode = LinqOutputMode.QuerySyntax Then

                sb.Append("group ")
                ' handling QuerySyntax case
                ' Expression Syntax
                '   .GroupBy(Item => Item.Tax, Function(Group) New With {Group.Key, ....})
                '  Query Syntax
                '  group Tax By Tax.Key Into ....

                If ListFields.Count = 1 Then
                    ' non aggregate fields
                    sb.Append(ListFields(0).ConvertToTargetLanguage("", "", Nothing, True, False))
                ElseIf ListFields.Count > 1 Then
                    sb.Append("new {")
                    Dim valCount As Integer = 0
                    For Each lex In ListFields
                        If valCount > 0 Then sb.Append(", ")
                        sb.Append(lex.ConvertToTargetLanguage("", "", Nothing, True, False))
                        valCount += 1
                    Next
                    sb.Append("}")
                Else
                    ' select all the previous select variable fields 
                    If currentVariables.CurrentVariables.Count = 1 Then
                        ' non aggregate fields
                        sb.Append(currentVariables.CurrentVariables(0).ConvertToTargetLanguage(preAggSelectVar, preAggCurrentVariables, "", True))
                    ElseIf currentVariables.CurrentVariables.Count > 1 Then
                        ' With no explicit fields, the element is built from the variables
                        ' currently in scope, converted against preAggSelectVar and
                        ' preAggCurrentVariables.
                        sb.Append("new {")
                        Dim valCount As Integer = 0
                        For Each lex In currentVariables.CurrentVariables
                            If valCount > 0 Then sb.Append(", ")
                            sb.Append(lex.ConvertToTargetLanguage(preAggSelectVar, preAggCurrentVariables, "", True))
                            valCount += 1
                        Next
                        sb.Append("}")
                    End If
                End If

                '  group Item By Item.Key Into Newname1 = expression1, newname2...

                sb.Append(" by ")
                ' A single key is emitted bare, while several keys become an anonymous object.
                ' This choice also decides how the let fields below read the key.
                If KeyExpressions.Count = 1 Then
                    ' non aggregate fields
                    sb.Append(KeyExpressions(0).ConvertToTargetLanguage("", "", Nothing, True, False))
                Else

                    sb.Append("new {")
                    Dim valCount As Integer = 0
                    For Each lex In KeyExpressions
                        If valCount > 0 Then sb.Append(", ")
                        sb.Append(lex.ConvertToTargetLanguage("", "", Nothing, True, False))
                        valCount += 1
                    Next
                    sb.Append("}")

                End If

                ' The continuation name is derived from "g" and made unique within the logical
                ' line, so it cannot clash with other names there.
                Dim varName As String = Me.LogicalLine.MakeUniqueVariableName("g")

                sb.Append(" into " & varName)

                ' define the Let expression fields with the Key values
                For Each lex In KeyExpressions
                    ' Each named key is re-exposed through a let. For example, keys "A = x.a, B =
                    ' x.b" with continuation g give " let A = g.Key.A let B = g.Key.B", while a
                    ' single key A gives " let A = g.Key". Unnamed keys get no let.
                    If lex.Name <> "" Then
                        sb.Append(" let " & lex.Name & " = ")
                        If KeyExpressions.Count > 1 Then
                            sb.Append(varName & ".Key." & lex.Name)
                        Else
                            sb.Append(varName & ".Key")
                        End If
                    End If
                Next

                ' define the Let fields with the Aggregate expressions
                sb.Append(IntoClause.GroupExpressionsAsLetFields(varName))
            Else
                ' handling FunctionSyntax case
                ' Example:
                '          var q1 = words.GroupBy(
                '                words => words.Substring(0, 1)).Select(
                '                words_grouped => new
                '                {
                '                    Key = words_grouped.Key,
                '                    Val = words_grouped.Count()
                '               });

                sb.Append(".GroupBy(")

                ' Function syntax: the key selector lambda parameter is chosen from "g" against
                ' the current variables. Each key expression has ApplyLambdaInputVariable called
                ' with that parameter before it is converted.
                Dim varName As String = GetFunctionVariableName(currentVariables, "g")

                sb.Append(varName)
                sb.Append(" => ")

                If KeyExpressions.Count > 1 Then sb.Append("new {")

                Dim valCount As Integer = 0
                For Each lex In KeyExpressions
                    If valCount > 0 Then sb.Append(", ")

                    lex.Expression.ApplyLambdaInputVariable(varName, currentVariables)

                    sb.Append(lex.ConvertToTargetLanguage("", "", Nothing, True, False))
                    valCount += 1
                Next

                If KeyExpressions.Count > 1 Then sb.Append("}")

                ' Explicit fields become a second GroupBy argument (an element selector) that
                ' reuses the same lambda parameter name.
                If ListFields.Count > 0 Then
                    sb.Append(", " & varName & " => ")
                    If ListFields.Count > 1 Then sb.Append("new {")
                    valCount = 0
                    For Each lex In ListFields
                        If valCount > 0 Then sb.Append(", ")
                        lex.Expression.ApplyLambdaInputVariable(varName, currentVariables)
                        sb.Append(lex.ConvertToTargetLanguage("", "", Nothing, True, False))
                        valCount += 1
                    Next
                    If ListFields.Count > 1 Then sb.Append("}")
                End If

                sb.Append(").Select(")

                ' The Select lambda parameter is derived from "s" and reads keys via .Key and
                ' aggregates as members of the group.
                varName = GetFunctionVariableName(currentVariables, "s")
                sb.Append(varName)
                sb.Append(" => ")

                ' supply an explicit structure on which the dynamic properties can be accessed
                ' use New With construct to make a strucutre whose rows are Key = val
                ' mandatory for Multiple Aggregate or Key fiels
                ' opional if just one Aggregate field

                If KeyExpressions.Count + Me.IntoClause.AggregateExpressions.Count > 1 Then sb.Append("new {")

                ' define the Group Key fields with name, value parameters
                valCount = 0
                ' Braces are opened only when keys plus aggregates exceed one; for example, one
                ' key and one aggregate give "new {K = s.Key, C = s.Count()}".
                For Each lex In KeyExpressions
                    If lex.Name <> "" Then
                        If valCount > 0 Then sb.Append(", ")
                        sb.Append(lex.Name & " = ")
                        If KeyExpressions.Count > 1 Then
                            sb.Append(varName & ".Key." & lex.Name)
                        Else
                            sb.Append(varName & ".Key")
                        End If
                        valCount += 1
                    End If
                Next

                ' define the Expression fields with name, value parameters
                For Each lex In Me.IntoClause.AggregateExpressions
                    Dim varnameStr As String = lex.Name
                    If varnameStr = "" Then
                        varnameStr = lex.Expression.FirstLogicalToken.ToTargetLanguage
                    End If
                    If valCount > 0 Then sb.Append(", ")
                    Dim exprStr As String = lex.Expression.ToTargetLanguage()
                    ' An aggregate written as "Group" becomes ToArray() on the group, so "Items =
                    ' Group" turns into "Items = s.ToArray()".
                    If exprStr.ToUpper = "GROUP" Then exprStr = "ToArray()"
                    sb.Append(varnameStr & " = " & varName & "." & exprStr)
                    valCount += 1
                Next

                If KeyExpressions.Count + Me.IntoClause.AggregateExpressions.Count > 1 Then sb.Append("}")

                sb.Append(")")

            End If

            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return sb.ToString
        End Try
    End Function


    ''' <summary>
    ''' Terms are matched case-insensitively against key names first, then aggregate names, and
    ''' resolve to the defining range name token. Unnamed entries compare as "", so they never match
    ''' a term that is not empty.
    ''' </summary>
    Public Overrides Function ResolveTerm(term As Term) As Boolean
        Try
            ' see if the term matches one of the lambda expressions

            For Each lex In KeyExpressions
                If lex.Name.ToUpper = term.TermUpper Then
                    term.Definition = lex.RangeNameToken
                    term.ResolutionType = ResolutionType.LINQ_RANGE_VARIABLE
                    Return True
                End If
            Next
            For Each lex In Me.IntoClause.AggregateExpressions
                If lex.Name.ToUpper = term.TermUpper Then
                    term.Definition = lex.RangeNameToken
                    term.ResolutionType = ResolutionType.LINQ_RANGE_VARIABLE
                    Return True
                End If
            Next

            ' the term is not defined by this group by clause
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

End Class
