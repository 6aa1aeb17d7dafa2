''' <summary>
''' Handles On Error GoTo -1 by emitting a call that clears the current error, keeping the original
''' statement as a trailing comment.
''' </summary>
Public NotInheritable Class OnErrorGotoMinusOneLine
	Inherits OnErrorGotoLine

	Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub

	Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Only the first four tokens are examined, so the line needs at least four, and the
			' fourth must be exactly "-1".
			If u.LogicalTokenCount < 4 Then Return False
			If u.FirstLogicalToken().IsOnToken AndAlso u.SecondLogicalToken().IsErrorToken AndAlso u.ThirdLogicalToken().IsGotoToken AndAlso u.FourthLogicalToken.Value = "-1" Then Return True
			Return False
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' The emitted call lives in Microsoft.VisualBasic.CompilerServices, so the file is flagged
		' as needing that namespace.
		File.NeedsCompilerServices = True
		Return "Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError(); // On Error Goto -1"
	End Function
End Class
