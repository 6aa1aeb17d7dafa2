' Removes an empty brace initializer after the error column: a remainder of "{ };" or "{};" is
' replaced by ";", and any other remainder goes to the base fix.
Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0178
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
		If after.Trim = "{ };" OrElse after.Trim = "{};" Then
			Fixed = True
			Return before & ";"
		Else
			Return MyBase.FixLine()
		End If
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0178"
	End Function

End Class
