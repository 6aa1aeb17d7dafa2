' Comments out a label that nothing jumps to, using the inherited comment-out fix after recording
' a conversion note.
Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0164
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function ErrorNumber() As String
		Return "CS0164"
	End Function

	Overrides Function FixLine() As String
		InsertConversionNote(ConversionNoteType.Unreferenced_label_commented_out)
		Return MyBase.FixLine()
	End Function
End Class
