Imports vbtocs.ModMain
Imports vbtocs.ModCSharpParsing

Public MustInherit Class LinqOneVariableFunctionClause
	Inherits LinqFunctionClause
	Public Sub New()
	End Sub

	Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
		MyBase.New(tc, startPos, endPos, linqKeywordToken)
	End Sub


	''' <summary>
	''' Always switches output to method syntax and emits ".Name(v =&gt; expr)", e.g. ".Where(x
	''' =&gt; x.Age &gt; 3)".
	''' </summary>
	Public Overrides Function ConvertToTargetLanguage(ByVal currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, ByVal currentVariables As LinqCurrentVariables, ByVal preAggSelectVar As String, ByVal preAggCurrentVariables As LinqCurrentVariables) As String
		Try

			newOutputMode = LinqOutputMode.FunctionSyntax

			'The current variable coming in will be an item in the previous step.
			'If it is not changed and kept, keep it that way.
			'Otherwise, use our prefered variable name.
			Dim preferredVarName As String = PreferredFunctionVarName()
			Dim functionVarName As String = GetFunctionVariableName(currentVariables, preferredVarName)

			' Must run before ToTargetLanguage below, so the expression is written using the
			' lambda variable.
			Expression.ApplyLambdaInputVariable(functionVarName, currentVariables)

			Dim sb As String = ""

			' Keeps the line break where the source continued the line implicitly before the
			' keyword.
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso LinqKeywordToken.FirstTokenAfterImplicitLineContinuation Then
				sb &= vbCrLf
			End If

			sb &= "."
			sb &= TargetFunctionName()
			sb &= "("

			sb &= functionVarName
			sb &= " => "
			sb &= Expression.ToTargetLanguage("")

			sb &= ")"

			Return sb
		Catch ex As Exception
			HandleException(ex)
			' On failure the clause adds nothing to the query text.
			Return ""
		End Try
	End Function

    Protected MustOverride Function PreferredFunctionVarName() As String

End Class
