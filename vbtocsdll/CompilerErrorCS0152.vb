' Comments out a failing case label together with its body. It walks forward from the error line,
' counting brackets, until another case or default at the same depth, or an unmatched closing
' bracket. The check runs after formatting and always counts as fixed.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0152
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim nl As BasicTargetLine
		Dim brackets As Integer
		Dim firstLine As Boolean = True

		nl = TargetLine()

		brackets = 0
		Do While brackets >= 0 AndAlso Not IsNothing(nl)
			If nl.IsStartingBracket() Then brackets += 1
			If nl.IsEndingBracket() Then brackets -= 1
			' The first line is the failing label itself, so it is never taken as the stopping
			' case.
			If Not firstLine AndAlso brackets = 0 AndAlso (nl.IsCaseStatement() OrElse nl.IsDefaultStatement()) Then Exit Do
			If brackets < 0 Then Exit Do
			nl.CommentOutLine()
			firstLine = False
			nl = nl.NextTargetLine()
		Loop

		InsertConversionNote(ModConversionNoteType.ConversionNoteType.Case_block_commented_out)
		Return MyBase.FixLine()

	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0152"
	End Function

	Public Overrides Function IsPostFormattingCompilerError() As Boolean
		Return True
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

End Class
