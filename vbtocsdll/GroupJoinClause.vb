''' <summary>
''' Converts a LINQ Group Join clause: LinqJoinClause emits the join itself using the GroupJoin
''' function name, and this class appends the Into part. In query syntax it adds " into g" plus let
''' fields taken from the IntoClause. In function syntax it adds a Select that projects each current
''' variable and each aggregate into an anonymous object. IntoClause must be assigned before the
''' conversion, variable and resolution methods run.
''' </summary>
Public Class GroupJoinClause
    Inherits LinqJoinClause


    Implements IGroupingClause

    Private _IntoClause As IntoClause


    Public Sub New()

    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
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

    Protected Overrides Function LinqJoinFunction() As String
        Return "GroupJoin"
    End Function

    ''' <summary>
    ''' Unlike the Group By clause, the existing variables are kept; the aggregate names are added,
    ''' and an unnamed aggregate uses the converted text of its first token.
    ''' </summary>
    Public Overrides Sub ModifyCurrentVariables(ByVal currentVariables As LinqCurrentVariables)

        For Each lex In Me.IntoClause.AggregateExpressions
            Dim varName As String = lex.Name
            If varName = "" Then
                varName = lex.Expression.FirstLogicalToken.ToTargetLanguage
            End If
            currentVariables.Add(varName, Me)
        Next

    End Sub

    Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode,
                                                      ByRef newOutputMode As LinqOutputMode,
                                                      ByVal currentVariables As LinqCurrentVariables,
                                                      preAggSelectVar As String,
                                                      preAggCurrentVariables As LinqCurrentVariables) As String

        ' The builder is seeded with the base join text, so the Into output is appended directly
        ' after it.
        Dim sb As New System.Text.StringBuilder(MyBase.ConvertToTargetLanguage(currentOutputMode, newOutputMode, currentVariables, preAggSelectVar, preAggCurrentVariables))
        Try

            ' The output mode passes through unchanged, unlike Group By, which always switches to
            ' function syntax.
            newOutputMode = currentOutputMode
            Dim SelectabkürzungVarName As String = ""
            If currentOutputMode = LinqOutputMode.QuerySyntax Then

                ' Generate Into Variable
                Dim VarName As String = "g"

                ' The into name is the fixed "g", not a name made unique the way the Group By
                ' clause makes its own.
                sb.Append(" into " & VarName)
                sb.Append(IntoClause.GroupExpressionsAsLetFields(VarName))

                ' for the Query Syntax output mode, we are now done at this point
            Else
                ' project the current variables and the Into expressions into a new structure
                sb.Append(".Select(")
                SelectabkürzungVarName = "s"
                sb.Append(SelectabkürzungVarName)
                sb.Append(" => new {")

                ' the new List needs an explicit structure on which the dynamic properties can be accessed
                ' use New With construct to make a collection whose rows are Key = val

                Dim valCount As Integer = 0
                ' Each variable in scope is carried forward as "Name = s.Name" so later clauses
                ' can still reach it through the projection.
                For Each lex In currentVariables.CurrentVariables
                    If valCount > 0 Then sb.Append(", ")
                    sb.Append(lex.Name & " = " & SelectabkürzungVarName & "." & lex.Name)
                    valCount += 1
                Next
                For Each lex In Me.IntoClause.AggregateExpressions
                    Dim varName As String = lex.Name
                    If varName = "" Then
                        varName = lex.Expression.FirstLogicalToken.ToTargetLanguage
                    End If
                    If valCount > 0 Then sb.Append(", ")
                    Dim exprStr As String = lex.Expression.ToTargetLanguage()
                    If exprStr.ToUpper = "GROUP" Then exprStr = "ToArray()"
                    ' Aggregates are read through the RightVar member of the projected row;
                    ' "Orders = Group" gives "Orders = s.<RightVar>.ToArray()", where <RightVar>
                    ' is that member's value.
                    sb.Append(varName & " = " & SelectabkürzungVarName & "." & RightVar & "." & exprStr)

                    valCount += 1
                Next

                sb.Append("})")
            End If

            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return sb.ToString
        End Try
    End Function

    ''' <summary>
    ''' The source range name is checked first, then the aggregates; an aggregate without a range
    ''' name token falls back to its expression's first token as the definition.
    ''' </summary>
    Public Overrides Function ResolveTerm(term As Term) As Boolean
        Try
            ' see whether Or Not the term's definition does refer to the Source parameter name
            If FromSource IsNot Nothing AndAlso FromSource.Name IsNot Nothing AndAlso FromSource.Name.ToTargetLanguage.ToUpper = term.TermUpper Then
                term.Definition = FromSource.Name
                term.ResolutionType = ResolutionType.LINQ_RANGE_VARIABLE
                Return True
            End If
            ' see whether Or Not the term's definition does refer to the aggregate parameter expressions
            For Each lex In Me.IntoClause.AggregateExpressions
                Dim varName As String = lex.Name
                If varName = "" Then
                    varName = lex.Expression.FirstLogicalToken.ToTargetLanguage
                End If
                If varName.ToUpper = term.TermUpper Then
                    term.Definition = lex.RangeNameToken
                    If term.Definition Is Nothing Then term.Definition = lex.Expression.FirstLogicalToken
                    term.ResolutionType = ResolutionType.LINQ_RANGE_VARIABLE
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
