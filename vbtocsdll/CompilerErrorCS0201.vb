''' <summary>
''' Repairs a C# line that is not a valid statement by trying four fixes in order. First, the line
''' is left as is when the previous fix was the CS0117 parenthesis-to-bracket fix marked for refix.
''' Second, square brackets become parentheses on a line ending in "];". Third, "==" becomes "=" in
''' the expression at the error column. Fourth, a line ending in ";" but not "();" gets "()" before
''' the semicolon, so a bare name becomes a call. Each path records which method it used, and
''' otherwise the base fix runs.
''' </summary>
Public NotInheritable Class CompilerErrorCS0201
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		Dim lastFix = LastCompilerErrorFix()
		If Not IsNothing(lastFix) AndAlso lastFix.CompilerError.CompilerError.ErrorNumber = "CS0117" AndAlso lastFix.CompilerError.FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets AndAlso lastFix.CompilerError.Refix Then
			FixMethod = ModFixMethod.FixMethod.CS0201_CS0117
			Fixed = True
			Return Me.TargetLine.Text
		End If
		Dim line As String = LineText().TrimEnd
		If line.Trim Like "*];" AndAlso SearchTargetLineFor(line, "[") > 0 Then
			line = TargetLineReplace(line, "[", "(", 0)
			line = TargetLineReplace(line, "]", ")", 0)
			FixMethod = ModFixMethod.FixMethod.CS0201_ReplaceBrackets
			Fixed = True
			Return line
		Else
			Dim expr As String = ExpressionStartingAt(LineAfterColumn)
			If SearchTargetLineFor(expr, "==") > 0 Then
				Dim newExpr = TargetLineReplace(expr, "==", "=", 1)
				Dim newLine As String = LineBeforeColumn() & newExpr & Mid(LineAfterColumn(), expr.Length + 1)
				FixMethod = ModFixMethod.FixMethod.CS0201_Equals
				Fixed = True
				Return newLine
			ElseIf line Like "*;" And Not line Like "*();" Then
				line = Left(line, line.Length - 1) & "();"
				FixMethod = ModFixMethod.FixMethod.CS0201_AddParens
				Fixed = True
				Return line
			Else
				Return MyBase.FixLine()
			End If
		End If
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0201"
	End Function

End Class
