Imports System.CodeDom.Compiler
''' <summary>
''' Rewrites a C# increment or decrement reported as CS0187 into an explicit assignment. The
''' operator comes from the error text, and the text after the error column is split around it into
''' the operand and the rest of the statement.
''' </summary>
Public NotInheritable Class CompilerErrorCS0187
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		Dim after = LineAfterColumn()
		Dim before = LineBeforeColumn()
		' InStr finds the first occurrence of the operator after the column. Zero means the line
		' is returned unfixed.
		Dim opPos = InStr(after, OperatorName())
		If opPos = 0 Then Return MyBase.FixLine()
		' For "i++;", opPos is 2, so the operand is "i".
		Dim variable = Left(after, opPos - 1)
		' For "i++;" with opPos 2, Right keeps 4 - 2 - 2 + 1 = 1 character, ";".
		Dim endd = Right(after, after.Length - opPos - OperatorName().Length + 1)
		Dim newLine = before
		' "++" and "--" become explicit assignments, so "i++;" becomes "i = i + 1;". Other
		' operators are left unfixed.
		Select Case OperatorName()
			Case "++"
				newLine &= variable & " = " & variable & " + 1"
			Case "--"
				newLine &= variable & " = " & variable & " - 1"
			Case Else
				Return MyBase.FixLine()
		End Select
		newLine &= endd
		Fixed = True
		Return newLine
	End Function


	Private Function OperatorName() As String
		' The operator is the third word of the error text.
		Return ErrorTextWord(3)
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0187"
	End Function

End Class
