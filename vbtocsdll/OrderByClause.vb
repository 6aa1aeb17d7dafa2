' Converts an Order By query clause to C#. The constructor keeps the clause tokens as Expression,
' and ConvertToTargetLanguage leaves the output mode as it found it. Query syntax gets one
' orderby; function syntax splits Expression at top-level commas and has ConvertOrderExpression
' turn each key into a chained OrderBy or ThenBy call. Any exception goes to HandleException and
' yields an empty string.
Imports System.Text

Public Class OrderByClause
    Inherits LinqClause
    Public Expression As StatementTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)

        MyBase.New(tc, startPos, endPos, linqKeywordToken)
        Expression = New StatementTokenCollection(tc, startPos, endPos)

    End Sub

    ''' <summary>
    ''' Builds the call for the key at Expression positions startIndex to endIndex: expressionNbr 1
    ''' gives OrderBy, any later number ThenBy, and a trailing Descending turns either into its
    ''' Descending form.
    ''' </summary>
    Private Function ConvertOrderExpression(ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal expressionNbr As Integer, ByVal currentVariables As LinqCurrentVariables) As String
        Try
            Dim qualifier As String = GetFunctionVariableName(currentVariables, "o")
            Dim ascending As Boolean = True
            Dim newEndIndex As Integer = endIndex
            ' A trailing Ascending or Descending keyword is cut from the key so only the
            ' expression reaches the lambda body.
            Select Case Expression.Item(endIndex).GetType
                Case GetType(DescendingToken)
                    ascending = False
                    newEndIndex = endIndex - 1
                Case GetType(AscendingToken)
                    newEndIndex = endIndex - 1
            End Select
            Dim tc As TokenCollection = New TokenCollection(Expression, startIndex, newEndIndex)
            tc.ApplyLambdaInputVariable(qualifier, currentVariables)
            Dim orderterm As String
            If ascending Then
                If expressionNbr = 1 Then
                    orderterm = "OrderBy"
                Else
                    orderterm = "ThenBy"
                End If
            Else
                If expressionNbr = 1 Then
                    orderterm = "OrderByDescending"
                Else
                    orderterm = "ThenByDescending"
                End If
            End If
            ' Output looks like .ThenByDescending(q => key), with q the name
            ' GetFunctionVariableName chose from the stem o.
            Dim sb As New StringBuilder()
            sb.Append(".")
            sb.Append(orderterm)
            sb.Append("(")
            sb.Append(qualifier)
            sb.Append(" => ")
            sb.Append(tc.ToTargetLanguage())
            sb.Append(")")
            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As vbtocs.LinqOutputMode, ByRef newOutputMode As vbtocs.LinqOutputMode, ByVal currentVariables As vbtocs.LinqCurrentVariables, ByVal preAggSelectVar As String, ByVal preAggCurrentVariables As vbtocs.LinqCurrentVariables) As String
        Try
            newOutputMode = currentOutputMode
            Dim sb As New StringBuilder()
            ' From VS2010 on, a clause whose keyword began a line after an implicit continuation
            ' is preceded by a line break.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
                sb.Append(vbCrLf)
            End If
            ' Query syntax copies the whole key list, commas and direction keywords included,
            ' after one orderby.
            If currentOutputMode = LinqOutputMode.LinqSyntax Then
                sb.Append("orderby " & Expression.ToTargetLanguage())
            Else
                Dim parenCount As Integer = 0
                Dim bracketCount As Integer = 0
                Dim lastCommaPos As Integer = 0
                Dim expressionNbr As Integer = 1
                ' Only commas at parenthesis and bracket depth zero split keys: in Order By f(x,
                ' y), z Descending the inner comma is kept and the keys become OrderBy then
                ' ThenByDescending.
                For ndx As Integer = 0 To Expression.Length - 1
                    Dim t As Token = Expression.Item(ndx)
                    If t.IsLeftParenToken Then
                        parenCount += 1
                    ElseIf t.IsRightParenToken Then
                        parenCount -= 1
                    ElseIf t.IsArrayStartToken Then
                        bracketCount += 1
                    ElseIf t.IsArrayEndToken Then
                        bracketCount -= 1
                    ElseIf t.IsCommaToken AndAlso parenCount = 0 AndAlso bracketCount = 0 Then
                        sb.Append(ConvertOrderExpression(lastCommaPos, ndx - 1, expressionNbr, currentVariables))
                        expressionNbr += 1
                        lastCommaPos = ndx + 1
                    End If
                Next
                sb.Append(ConvertOrderExpression(lastCommaPos, Expression.Length - 1, expressionNbr, currentVariables))
            End If
            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
End Class
