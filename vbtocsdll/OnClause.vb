' Represents the On part of a LINQ Join. The constructor splits the token range into OnExpression
' pieces at each And outside parentheses and brackets. ConvertToLinqSyntax lets each piece swap
' its sides and writes them as an on ... equals ... clause. ConvertToTargetLanguage returns an
' empty string and ModifyCurrentVariables does nothing, so this clause produces text only through
' ConvertToLinqSyntax.
Imports vbtocs.ModMain
Imports System.Text
Public Class OnClause
	Inherits LinqClause
	Implements IChildClause

	Public JoinClause As LinqJoinClause

	Public Expressions As List(Of OnExpression)

	Public Sub New()
	End Sub

	Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
		MyBase.New(tc, startPos, endPos, linqKeywordToken)

		Dim parenCount As Integer = 0
		Dim bracketCount As Integer = 0
		Dim exprStartPos As Integer = startPos

		Expressions = New List(Of OnExpression)

		' Paren and bracket depths keep an And inside a grouped or indexed expression from
		' splitting it: a.X = b.X And a.Y = b.Y yields two expressions, (p And q) = b.Z only one.
		For i As Integer = startPos To endPos
			Dim t As Token = tc(i)

			If t.IsLeftParenToken Then
				parenCount += 1
			ElseIf t.IsRightParenToken Then
				parenCount -= 1
			ElseIf t.IsArrayStartToken Then
				bracketCount += 1
			ElseIf t.IsArrayEndToken Then
				bracketCount -= 1
			ElseIf t.IsAndToken AndAlso parenCount = 0 AndAlso bracketCount = 0 Then
				Expressions.Add(New OnExpression(tc, exprStartPos, i - 1))

				exprStartPos = i + 1
			End If
		Next

		' The last piece runs to endPos, so n top-level Ands give n + 1 expressions, and a
		' condition without one gives a single expression.
		Expressions.Add(New OnExpression(tc, exprStartPos, endPos))
	End Sub

	Public Overrides Sub ModifyCurrentVariables(ByVal currentVariables As LinqCurrentVariables)
	End Sub

	Public Sub SwapSidesIfNecessary()
		For Each expr As OnExpression In Expressions
			expr.SwapSidesIfNecessary(Me)
		Next
	End Sub

	Public Function ConvertToLinqSyntax(currentVariables As LinqCurrentVariables) As String
		Dim sb As New StringBuilder
		Try
			' Sides are swapped, where each expression decides to, before any text is built.
			SwapSidesIfNecessary()

			' In VS2010 or later projects, a keyword that began a line after an implicit
			' continuation keeps its line break.
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
				sb.Append(vbCrLf)
			End If

			sb.Append("on ")

			If Expressions.Count = 1 Then
				Dim expr As OnExpression = Expressions(0)

				' If either side is missing, only "on " is written.
				If expr.LeftSide IsNot Nothing AndAlso expr.RightSide IsNot Nothing Then
					sb.Append(expr.LeftSide.ToTargetLanguage(""))
					sb.Append(" equals ")
					sb.Append(expr.RightSide.ToTargetLanguage(""))
				End If
			Else
				' Several keys become anonymous objects compared as a whole, e.g. "new {k0 = a.X, k1 = a.Y}
				' equals new {k0 = b.X, k1 = b.Y}". Both lists keep the same order and member names.
				sb.Append("new {")

				Dim i As Integer = 0
				For Each expr As OnExpression In Expressions
					If i > 0 Then sb.Append(", ")
					sb.Append("k" & i.ToString() & " = ")
					sb.Append(expr.LeftSide.ToTargetLanguage(""))
					i += 1
				Next

				sb.Append("} equals new {")

				i = 0
				For Each expr As OnExpression In Expressions
					If i > 0 Then sb.Append(", ")
					sb.Append("k" & i.ToString() & " = ")
					sb.Append(expr.RightSide.ToTargetLanguage(""))
					i += 1
				Next

				sb.Append("}")
			End If
			Return sb.ToString
		Catch ex As Exception
			' On an exception the text built so far is returned.
			HandleException(ex)
			Return sb.ToString
		End Try
	End Function

	Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, ByVal currentVariables As LinqCurrentVariables, ByVal preAggSelectVar As String, ByVal preAggCurrentVariables As LinqCurrentVariables) As String
		Return ""
	End Function


End Class
