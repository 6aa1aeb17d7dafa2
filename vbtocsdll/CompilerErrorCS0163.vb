' Handles control falling from one switch section into the next by appending "break;" after the
' last line of the named case block, unless that block already ends in a return or break. The
' label comes from the error text. The search starts two target lines after the reported line and
' tracks bracket depth, so only labels at depth zero match. Leaving the enclosing block ends the
' search with the base fix.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0163
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		Dim theName As String = LabelName()
		Dim currentTargetLine As BasicTargetLine = TargetLine?.NextTargetLine?.NextTargetLine

		Dim i As Integer = 0
		' A default label on the reported line itself is used directly; i is still zero here.
		If TargetLine IsNot Nothing AndAlso TargetLine.IsDefaultStatement AndAlso theName = "default:" AndAlso i = 0 Then
			currentTargetLine = TargetLine
		Else
			While currentTargetLine IsNot Nothing
				If currentTargetLine.IsStartingBracket Then
					i += 1
				End If
				If currentTargetLine.IsEndingBracket Then
					i -= 1
					If i < 0 Then Return MyBase.FixLine()
				End If

				' And binds tighter than OrElse: a default line matches "default:", or a case line
				' matches when its second word equals the label text after "case", e.g. label
				' "case 3:" compares "3:".
				If currentTargetLine.IsDefaultStatement AndAlso theName = "default:" AndAlso i = 0 OrElse currentTargetLine.IsCaseStatement AndAlso Left(theName, 4) = "case" AndAlso i = 0 AndAlso currentTargetLine.SecondWord = Trim(Right(theName, theName.Length - 4)) Then
					Exit While
				End If

				currentTargetLine = currentTargetLine.NextTargetLine
			End While
		End If
		If IsNothing(currentTargetLine) Then
			ErrorFixingCompilerError("Couldn't Find Label Line " & LabelName() & " in CS0163")
			Return MyBase.FixLine()
		Else
			Dim caseLines = currentTargetLine.FindCaseBlock()
			If IsNothing(caseLines) Then
				ErrorFixingCompilerError("Couldn't Get Case Block for Label Line " & LabelName() & " in CS0163")
				Return MyBase.FixLine()
			Else
				Dim lastLine As TargetLine = caseLines(caseLines.Count - 1)
				If Not lastLine.IsReturnStatement AndAlso lastLine.Text.Trim <> "break;" Then
					' The new line is linked in after lastLine, and the file's lines are repacked
					' so the insertion takes effect.
					Dim newLine As New TargetLine("break;", lastLine.LogicalLine)
					newLine.NextTargetLine = lastLine.NextTargetLine
					newLine.PreviousTargetLine = lastLine
					lastLine.NextTargetLine.PreviousTargetLine = newLine
					lastLine.NextTargetLine = newLine
					VBFile.TargetLines.PackLines()
					Fixed = True
					InsertConversionNote(ConversionNoteType.Break_inserted)

				End If
				Return MyBase.FixLine()
			End If
		End If
	End Function

	Private Function LabelName() As String
		' Word 8 of the error text, with its parentheses removed, is compared above with
		' "default:" or with a label starting with "case".
		Return Replace(Replace(ErrorTextWord(8), "(", ""), ")", "")
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0163"
	End Function

End Class
