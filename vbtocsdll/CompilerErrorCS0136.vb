' Clears a local-name clash by turning a declaration into an assignment, or by commenting out a
' line that has no "=".
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0136
	Inherits CSharpCompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim s As String

		s = LineText().Trim()

		If ModCommon.SearchTargetLineFor(s, "=") > 0 Then
			If Not LogicalLine() Is Nothing AndAlso LogicalLine().IsForLine() Then
				' Drops the type in a for header: "for (int i = 0; ..." with the column at i
				' becomes "for (i = 0; ...".
				If LineBeforeColumn.Trim() Like "for (*" Then
					s = "for (" & LineAfterColumn()
					Fixed = True
					Return s
				End If
			Else
				s = RemoveTypeDeclaration(s)
			End If
		Else
			' for Dim-less Catch statements
			If Not TargetLine Is Nothing AndAlso TargetLine.IsCatchStatement Then
				Return MyBase.FixLine()
			End If
			s = "// " & s
		End If

		Fixed = True
		Return s

	End Function

	Private Function RemoveTypeDeclaration(ByVal s As String) As String
		' "int[] x = 5;" loses "int" and then each leading "[]", leaving " x = 5;".
		s = Mid(s, IdentifierLength(s) + 1).Trim()
		Do While s.Length > 2 AndAlso Left(s, 2) = "[]"
			s = Mid(s, 3)
		Loop
		Return s

	End Function


	Private Function VarName() As String
		Return ErrorTextWord(4)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0136"
	End Function
End Class
