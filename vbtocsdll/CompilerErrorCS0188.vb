' Handles a struct being used before all its fields are assigned by turning the structure into a
' class. The identifier at the error column is reduced to its last dotted part. Each term of that
' name on the reported line is followed to its definition's logical line. The first "struct" on
' the target lines of the containing structure becomes "class", and the fix ends with a note.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0188
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		Dim after = LineAfterColumn()
		Dim variable As String = IdentifierStartingAt(after)
		Dim vSpl() As String = variable.Split("."c)
		' For "this.x" only "x" is looked up.
		variable = vSpl(UBound(vSpl))
		Dim currentLine As LogicalLine = LogicalLine()
		If Not IsNothing(currentLine) Then
			For Each theTerm As Term In currentLine.TermsNamed(variable)
				Dim logicalLineForTerm = theTerm.Definition.LogicalLine()
				If Not IsNothing(logicalLineForTerm) Then
					Dim structureLine = logicalLineForTerm.ContainingStructureLine
					If Not IsNothing(structureLine) Then
						For Each line As TargetLine In structureLine.TargetLines.Contents
							Dim pos = InStr(line.Text, "struct")
							If pos > 0 Then
								line.Text = Left(line.Text, pos - 1) & "class" & Right(line.Text, line.Text.Length - pos - 5)
								InsertConversionNote(ConversionNoteType.Struct_changed_to_class)
								Fixed = True
								Return MyBase.FixLine()
							End If
						Next
					End If
				End If
			Next
		End If
		Return MyBase.FixLine()
	End Function

	Private Function OperatorName() As String
		Return ErrorTextWord(3)
	End Function

	Private Function TypeName() As String
		Return ErrorTextWord(7)
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0188"
	End Function

End Class
