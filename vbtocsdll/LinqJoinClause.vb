''' <summary>
''' Shared conversion for join clauses. The constructor parses the joined source from the clause
''' tokens, but OnClause is not set there and has to be assigned before ConvertToTargetLanguage
''' runs. Query syntax gives "join source on-condition". Method syntax builds a call to the method
''' named by LinqJoinFunction with the collection, an outer key selector, an inner key selector, and
''' a result selector that pairs both sides in an anonymous object.
''' </summary>
Public MustInherit Class LinqJoinClause
    Inherits LinqClause

    Public FromSource As FromSource
    Public OnClause As OnClause
    ''' <summary>
    ''' Inner lambda parameter name, set during method-syntax conversion from the joined source's
    ''' name.
    ''' </summary>
    Protected RightVar As String

    Protected MustOverride Function LinqJoinFunction() As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        FromSource = New FromSource(tc, startPos, endPos)
    End Sub

    Public Overrides Function IsLinqJoinClause() As Boolean
        Return True
    End Function

    Public Overrides Function ConvertToTargetLanguage(currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, currentVariables As LinqCurrentVariables, preAggSelectVar As String, preAggCurrentVariables As LinqCurrentVariables) As String
        Dim ret As New Text.StringBuilder()
        Try
            newOutputMode = currentOutputMode
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                ret.Append(vbCrLf)
            End If
            If currentOutputMode = LinqOutputMode.QuerySyntax Then
                ret.Append("join ")
                ret.Append(FromSource.ToTargetLanguage(""))
                ret.Append(" ")
                ret.Append(OnClause.ConvertToLinqSyntax(currentVariables))
            Else
                ' Sides may be swapped here, before LeftSide feeds the outer selector and
                ' RightSide the inner one.
                OnClause.SwapSidesIfNecessary()
                ret.Append("." & LinqJoinFunction() & "(")
                ret.Append(FromSource.CollectionExpression.ToTargetLanguage(""))
                ret.Append(", ")
                ' The outer parameter reuses the sole current variable's name when possible, and
                ' otherwise gets a unique name based on "l".
                Dim varName = GetFunctionVariableName(currentVariables, "l")
                ret.Append(varName)
                ret.Append(" => ")
                If OnClause.Expressions.Count = 1 Then
                    OnClause.Expressions(0).LeftSide.ApplyLambdaInputVariable(varName, currentVariables)
                    ret.Append(OnClause.Expressions(0).LeftSide.ToTargetLanguage(""))
                Else
                    ret.Append("new {")
                    Dim count As Integer = 0
                    For Each expr In OnClause.Expressions
                        If count > 0 Then
                            ret.Append(", ")
                        End If
                        expr.LeftSide.ApplyLambdaInputVariable(varName, currentVariables)
                        ret.Append("k" & count & " = ")
                        ret.Append(expr.LeftSide.ToTargetLanguage(""))
                        count += 1
                    Next
                    ret.Append("}")
                End If
                ret.Append(", ")
                ' The inner key selector's parameter is the joined source's range name, and the
                ' right sides are written as they stand, without lambda rewriting.
                RightVar = FromSource.Name.ToTargetLanguage
                ret.Append(RightVar)
                ret.Append(" => ")

                If OnClause.Expressions.Count = 1 Then
                    ret.Append(OnClause.Expressions(0).RightSide.ToTargetLanguage(""))
                Else
                    ret.Append("new {")
                    Dim count As Integer = 0
                    For Each expr In OnClause.Expressions
                        If count > 0 Then
                            ret.Append(", ")
                        End If
                        ret.Append("k" & count & " = ")
                        ret.Append(expr.RightSide.ToTargetLanguage(""))
                        count += 1
                    Next
                    ret.Append("}")
                End If

                ' The result selector keeps both elements, e.g. "(c, o) => new {c, o}", which
                ' makes one combined element for later clauses.
                ret.Append(", ")
                ret.Append("(")
                ret.Append(varName)
                ret.Append(", ")
                ret.Append(RightVar)
                ret.Append(") => new {")
                ret.Append(varName)
                ret.Append(", ")
                ret.Append(RightVar)
                ret.Append("}")
                ret.Append(")")
            End If
            Return ret.ToString()
        Catch ex As Exception
            ' On failure, the text built so far is returned.
            HandleException(ex)
            Return ret.ToString()
        End Try
    End Function

End Class
