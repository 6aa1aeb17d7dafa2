' Fixes a conditional expression whose branches have no common type by casting the branch before "
' :" to object. When the first type is a System type that is not already nullable and the second
' is null, the cast is to the nullable form instead. With Roslyn on VS2015 or later, the text
' through " ? " is moved into the prefix first.
Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0173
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

		If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2015OrGreater() AndAlso ApplicationSettings.UseRoslyn Then
			Dim pos = SearchTargetLineFor(after, " ? ")
			If pos > 0 Then
				before &= Left(after, pos + 2)
				after = Mid(after, pos + 3)
			End If
		End If
		' Worked: for after = "x : null;", " :" is found at 2, so comma is 1, "x" gets the cast
		' and " : null;" is kept; zero or less sends the line to the base fix.
		Dim comma As Integer = SearchTargetLineFor(after, " :") - 1
		If comma <= 0 Then Return MyBase.FixLine()
		Dim secondType = "object"
		If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso Class1() Like "System.*" AndAlso Right(Class1(), 1) <> "?" AndAlso Class2() = "<null>" Then
			secondType = Class1() & "?"
		End If
		Dim newLine = before & CastTo(Left(after, comma), secondType) & Mid(after, comma + 1)
		Fixed = True
		Return newLine
	End Function

	Private Function Class1() As String
		Return ErrorTextWord(14)
	End Function

	Private Function Class2() As String
		Return ErrorTextWord(16)
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0173"
	End Function

End Class
