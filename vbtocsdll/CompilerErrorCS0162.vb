' Comments out unreachable C# code when the dead-code setting is on. Starting at the reported
' line, each following target line gets a "//" prefix until a closing bracket ends the enclosing
' block. Conditional compilation and label lines keep their text, and each commented line's
' logical line is flagged dead.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0162
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		If ApplicationSettings.CommentOutDeadCode Then
			Dim bracketCounter As Integer = 0
			Dim currentLine As BasicTargetLine = Me.TargetLine
			' bracketCounter rises on "{" lines and falls on "}" lines; the loop ends once a
			' closing bracket drives it below zero, so that closing line stays uncommented.
			While bracketCounter >= 0 AndAlso Not IsNothing(currentLine)
				If Not currentLine.IsConditionalCompilationStatement AndAlso Not currentLine.IsLabelStatement Then
					currentLine.Text = "//" & currentLine.Text
					Dim deadLogicalLine As LogicalLine = CType(currentLine, TargetLine).LogicalLine
					If Not IsNothing(deadLogicalLine) Then deadLogicalLine.IsDead = True
				End If
				currentLine = currentLine.NextTargetLine
				If currentLine.IsStartingBracket Then
					bracketCounter += 1
				ElseIf currentLine.IsEndingBracket Then
					bracketCounter -= 1
				End If
			End While

			InsertConversionNote(ConversionNoteType.Unreachable_code_commented_out)
			Return MyBase.FixLine()
		Else
			Return MyBase.FixLine()
		End If

	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0162"
	End Function
End Class
