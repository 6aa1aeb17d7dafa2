' Handles a declared but unused variable. On a foreach line the error is ignored and the line is
' returned unchanged. When the text at the column starts with "catch", the line is rebuilt as the
' text before the column plus a bare "catch", dropping the rest. Any other line goes to the
' inherited comment-out fix.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0168
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		If TargetLine IsNot Nothing AndAlso TargetLine.IsForEachStatement() Then
			Return LineText()
		End If
		Dim beg = LineBeforeColumn()
		Dim endd = LineAfterColumn()

		InsertConversionNote(ConversionNoteType.Unreferenced_variable_commented_out)

		If endd.Length >= 5 AndAlso Left(endd, 5).ToUpper = "CATCH" Then
			beg &= "catch"
			Fixed = True
			Return beg
		Else
			Return MyBase.FixLine()
		End If

	End Function

	Overrides Function ShouldIgnore() As Boolean
		If TargetLine IsNot Nothing AndAlso TargetLine.IsForEachStatement() Then
			Return True
		Else
			Return False
		End If
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0168"
	End Function

End Class
