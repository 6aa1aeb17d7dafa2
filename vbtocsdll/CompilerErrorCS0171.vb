' Responds to struct fields left unassigned by turning the containing structure into a class. On
' the first of its target lines that contains "struct", that word is swapped for "class", a note
' is recorded and the fix ends. Lines outside any structure go straight to the base fix.
Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0171
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		Dim after = LineAfterColumn()
		Dim currentLine As LogicalLine = LogicalLine()
		If currentLine IsNot Nothing Then
			Dim structureLine = currentLine.ContainingStructureLine
			If structureLine IsNot Nothing Then
				For Each line As TargetLine In structureLine.TargetLines.Contents
					Dim pos = InStr(line.Text, "struct")
					If pos > 0 Then
						' Worked: "public struct Point" has pos 8, so Left gives "public " and
						' Right(19-8-5=6) gives " Point", skipping the six letters of "struct".
						line.Text = Left(line.Text, pos - 1) & "class" & Right(line.Text, line.Text.Length - pos - 5)
						InsertConversionNote(ConversionNoteType.Struct_changed_to_class_2)
						Fixed = True
						Return MyBase.FixLine()
					End If
				Next
			End If
		End If
		Return MyBase.FixLine()
	End Function

	Private Function FieldName() As String
		Return ErrorTextWord(1)
	End Function


	Overrides Function ErrorNumber() As String
		Return "CS0171"
	End Function

End Class
