Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions

Public NotInheritable Class CompilerErrorCS0133
	Inherits CSharpCompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim lac, lbc As String
		Dim newLine As String

		lac = LineAfterColumn()
		lbc = LineBeforeColumn()

		Dim ll As LogicalLine = LogicalLine()
		' Outside a routine, const becomes a readonly static field. Inside a routine only the
		' keyword is removed, since locals cannot be readonly. Every whole-word "const" in lbc is
		' replaced.
		If Not IsNothing(ll) Then
			If IsNothing(ll.ContainingRoutineLine()) Then
				newLine = Regex.Replace(lbc, "\bconst\b", "readonly static") & lac
			Else
				newLine = Regex.Replace(lbc, "\bconst\b", "") & lac
			End If
			Fixed = True
			InsertConversionNote(ModConversionNoteType.ConversionNoteType.Const_keyword_removed)
			Return newLine
		End If

		Return MyBase.FixLine()
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0133"
	End Function

End Class
