''' <summary>
''' One variable in scope at some point of a query, defined either by a plain name or by a LINQ
''' expression, together with the clause that introduced it. Name prefers the plain name.
''' ConvertToTargetLanguage writes the variable in C#. ResolveTerm binds a matching identifier term
''' to the introducing clause, to a standard Enumerable aggregate method, or to the expression's
''' range name.
''' </summary>
Public NotInheritable Class LinqCurrentVariable
    Public LinqClause As LinqClause
    Public Expression As LinqExpression
    Public VarName As String

    Public Sub New(var As String, l As LinqClause)
        LinqClause = l
        VarName = var
    End Sub

    Public Sub New(r As RangeNameToken, l As LinqClause)
        LinqClause = l
        Expression = New LinqExpression(r)
        VarName = ""
    End Sub

    Public Sub New(e As LinqExpression, l As LinqClause)
        LinqClause = l
        Expression = e
        VarName = ""
    End Sub

    Public Function Name() As String
        If VarName <> "" Then
            Return VarName
        ElseIf Not Expression Is Nothing Then
            Return Expression.Name()
        Else
            Return ""
        End If
    End Function

    Public Function ConvertToTargetLanguage(preAggVar As String, preAggCurrentVariables As LinqCurrentVariables, Optional expressionPrefix As String = "", Optional convertRangeName As Boolean = True) As String
        If Expression Is Nothing Then
            ' With a prefix, a plain name becomes a member access; e.g. prefix "g" and name
            ' "Total" give "g.Total".
            If expressionPrefix.Length > 0 Then
                Return expressionPrefix & "." & VarName
            Else
                Return VarName
            End If
        Else
            ' When pre-aggregation variables are given, references are first rewritten to go
            ' through the pre-aggregation lambda variable.
            If Not preAggCurrentVariables Is Nothing AndAlso Not Expression Is Nothing AndAlso Not Expression.Expression Is Nothing Then
                Expression.Expression.ApplyLambdaInputVariable(preAggVar, preAggCurrentVariables)
            End If
            Return Expression.ConvertToTargetLanguage(expressionPrefix, preAggVar, preAggCurrentVariables, convertRangeName, False)
        End If
    End Function

    Public Function ResolveTerm(term As Term) As Boolean
        Try
            Dim nameVarParts() As String = Split(Name().ToUpper, ".")
            ' Only the last dot-separated part of the name is compared, upper-cased; e.g.
            ' "X.TOTAL" matches a term "Total".
            If nameVarParts(UBound(nameVarParts)) <> term.TermUpper Then Return False
            If VarName <> "" Then
                If LinqClause.ResolveTerm(term) Then Return True
                ' For a plain-name variable whose clause cannot resolve the term, a name such as
                ' "Count" (as from an Into item "Count()") resolves to the first
                ' System.Linq.Enumerable member of that name.
                Dim funcStrs() As String = {"All", "Any", "Average", "Count", "First", "FirstOrDefault", "Last", "LastOrDefault", "LongCount", "Min", "Max", "Sum"}
                For Each addFunc In funcStrs
                    If addFunc.ToUpper = term.TermUpper Then
                        term.Definition = ExternalMemberInfo.InstanceFor(GetType(Linq.Enumerable).GetMember(addFunc)(0))
                        term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
                        Return True
                    End If
                Next
            End If
            ' Expression-based variables bind the term to their range name token.
            If Not Expression Is Nothing AndAlso Not Expression.RangeNameToken Is Nothing Then
                term.Definition = Expression.RangeNameToken
                term.ResolutionType = ModResolutionTypes.ResolutionType.LINQ_RANGE_VARIABLE
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

End Class
