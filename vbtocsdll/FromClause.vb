' Models a LINQ From clause that may list several comma-separated sources. The constructor splits
' the clause's tokens into FromSource objects. ModifyCurrentVariables adds each source name to the
' query's range variables. ResolveTerm binds identifiers to those names. ConvertToTargetLanguage
' writes the clause either as query-syntax "from" parts or, in other output modes, as chained
' SelectMany calls. Each SelectMany builds an anonymous object that carries the earlier range
' variables forward with the new one.
Imports System.Text
Public Class FromClause
    Inherits LinqClause

    ''' <summary>
    ''' One entry per comma-separated source. It is filled only by the token-range constructor, so
    ''' it stays Nothing after the parameterless one.
    ''' </summary>
    Public FromSources As List(Of FromSource)

    Public Sub New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)

        ' Track nesting depth so that commas inside calls or array literals do not split sources.
        Dim level As Integer = 0
        Dim arrayLevel As Integer = 0

        FromSources = New List(Of FromSource)
        Dim lastSourceStart As Integer = startPos

        For i As Integer = startPos To endPos
            Dim t As Token = tc(i)
            If t.IsLeftParenToken Then
                level += 1
            ElseIf t.IsRightParenToken Then
                level -= 1
            ElseIf t.IsArrayStartToken Then
                arrayLevel += 1
            ElseIf t.IsArrayEndToken Then
                arrayLevel -= 1
            ElseIf t.IsCommaToken AndAlso level = 0 AndAlso arrayLevel = 0 Then
                FromSources.Add(New FromSource(tc, lastSourceStart, i - 1))
                lastSourceStart = i + 1
            End If
        Next

        ' The source after the last top-level comma, or the whole range if there is no comma, is
        ' added here.
        FromSources.Add(New FromSource(tc, lastSourceStart, endPos))
    End Sub

    Public Overrides Function IsFromClause() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Every source name is registered with this clause as its owner, so later clauses can refer to
    ''' it.
    ''' </summary>
    Public Overrides Sub ModifyCurrentVariables(ByVal currentVariables As LinqCurrentVariables)
        For Each fs As FromSource In FromSources
            currentVariables.Add(fs.Name, Me)
        Next
    End Sub

    Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, ByVal currentVariables As LinqCurrentVariables, ByVal preAggSelectVar As String, ByVal preAggCurrentVariables As LinqCurrentVariables) As String
        Dim result As New StringBuilder
        Try
            ' A From clause never changes the output mode.
            newOutputMode = currentOutputMode
            ' When the keyword began a line through implicit continuation in VS2010 or later
            ' projects, the line break is kept in the output.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                result.Append(vbNewLine)
            End If

            ' Query syntax: each source becomes "from <source>", joined by spaces.
            If currentOutputMode = LinqOutputMode.LINQ_OUTPUT_MODE_DEFAULT Then
                Dim count As Integer = 0
                For Each fs As FromSource In FromSources
                    If count > 0 Then
                        result.Append(" ")
                    End If
                    result.Append("from " & fs.ToTargetLanguage)
                    count += 1
                Next
            Else
                ' Collects the names of the range variables already in scope. A variable's range
                ' name is preferred over its converted expression.
                Dim names As List(Of String) = New List(Of String)
                For Each v As LinqCurrentVariable In currentVariables.CurrentVariables
                    If Not v.Expression Is Nothing AndAlso Not v.Expression.RangeNameToken Is Nothing Then
                        names.Add(v.Expression.RangeNameToken.ToTargetLanguage)
                    Else
                        names.Add(v.ConvertToTargetLanguage(preAggSelectVar, preAggCurrentVariables, "", True))
                    End If
                Next

                For Each fs As FromSource In FromSources
                    result.Append(".SelectMany(")

                    ' The lambda parameter name comes from GetFunctionVariableName with "s" given
                    ' as the base.
                    Dim sVar As String = GetFunctionVariableName(currentVariables, "s")
                    result.Append(sVar)
                    result.Append(" => ")
                    result.Append(fs.CollectionExpression.ToTargetLanguage)
                    result.Append(".Select(")

                    Dim nameTL As String = fs.Name.ToTargetLanguage
                    result.Append(nameTL)
                    result.Append(" => new {")
                    Dim count As Integer = 0
                    For Each s As String In names
                        If count > 0 Then
                            result.Append(", ")
                        End If
                        ' With one earlier name, the member is just the lambda parameter: names
                        ' ["x"], source y In ys gives .SelectMany(s => ys.Select(y => new {s,
                        ' y})). With more names, each becomes name = s.name.
                        If names.Count = 1 Then
                            result.Append(sVar)
                        Else
                            result.Append(s)
                            result.Append(" = ")
                            result.Append(sVar)
                            result.Append(".")
                            result.Append(s)
                        End If
                        count += 1
                    Next

                    If count > 0 Then
                        result.Append(", ")
                    End If
                    result.Append(nameTL)
                    result.Append("}))")
                    ' The new name is added so that a later source in the same clause carries it
                    ' forward too.
                    If Not names.Contains(nameTL) Then
                        names.Add(nameTL)
                    End If
                Next
            End If
            Return result.ToString
        Catch ex As Exception
            ' On failure the exception goes to HandleException and whatever text was built so far
            ' is returned.
            HandleException(ex)
            Return result.ToString
        End Try
    End Function

    Public Overrides Function ResolveTerm(ByVal term As Term) As Boolean
        Try
            For Each fs As FromSource In FromSources
                If Not fs.Name Is Nothing Then
                    ' Matching ignores case by comparing upper-cased text. The first source whose
                    ' name matches wins and becomes the term's LINQ range variable definition.
                    If fs.Name.ToTargetLanguage.ToUpper = term.TermUpper Then
                        term.Definition = fs.Name
                        term.ResolutionType = ResolutionType.LINQ_RANGE_VARIABLE
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
End Class
