' Wraps the expression at the error column in a conversion. On a select line it becomes
' System.Convert.ToString. A case line goes to the base class. Any other line gets
' System.Convert.ToInt32 plus a conversion note.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0151
	Inherits CSharpCompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim lac, lbc As String

		lbc = LineBeforeColumn()
		lac = LineAfterColumn()

		If Not IsNothing(TargetLine.LogicalLine) Then

			If TargetLine.LogicalLine.IsCaseLine() Then
				Return MyBase.FixLine()
			ElseIf TargetLine.LogicalLine.IsSelectLine() Then
				' The expression is measured by ExpressionLength, so only that span is wrapped and
				' the rest of lac is kept as is.
				lbc = lbc & "System.Convert.ToString(" & Left(lac, ExpressionLength(lac)) & ")" & Right(lac, lac.Length - ExpressionLength(lac))
				Fixed = True
				Return lbc
			End If

		End If

		lbc = lbc & "System.Convert.ToInt32(" & Left(lac, ExpressionLength(lac)) & ")" & Right(lac, lac.Length - ExpressionLength(lac))
		Fixed = True
		InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_conversion_to_integer)
		Return lbc

	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0151"
	End Function


End Class
