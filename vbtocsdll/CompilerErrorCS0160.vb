' Comments out an unreachable catch block. It walks forward from the line after the catch,
' counting brackets. It stops at the next catch at depth zero, or at the bracket that closes the
' block. That closing line is commented out too, and when it does not end the try or start a
' finally, its logical line is marked dead.
Imports System.CodeDom.Compiler


Public NotInheritable Class CompilerErrorCS0160
	Inherits CompilerErrorCommentOutLine


	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim nl As BasicTargetLine
		Dim brackets As Integer

		nl = TargetLine().NextTargetLine()

		brackets = 0
		Do While brackets >= 0 AndAlso Not IsNothing(nl)
			If nl.IsStartingBracket() Then brackets += 1
			If nl.IsEndingBracket() Then
				brackets -= 1
				' When depth returns to zero, the closing line is commented out. For End Try or
				' Finally, nothing more is changed.
				If brackets = 0 Then
					' comment out the "End Try" or "Finally"
					Dim b2 As TargetLine = Nothing
					If TypeOf nl Is TargetLine Then b2 = CType(nl, TargetLine)
					If b2 IsNot Nothing AndAlso b2.LogicalLine IsNot Nothing Then
						If b2.LogicalLine.IsEndTryLine OrElse b2.LogicalLine.IsFinallyLine Then
							b2.CommentOutLine()
							Exit Do
						End If
					End If
					If b2.LogicalLine Is Nothing Then
						Exit Do
					End If
					b2.CommentOutLine()
					b2.LogicalLine.IsDead = True
					Exit Do
				End If
			End If
			' A following catch at depth zero is a separate clause and is kept.
			If brackets = 0 AndAlso nl.IsCatchStatement() Then Exit Do
			If brackets < 0 Then Exit Do

			nl.CommentOutLine()
			nl = nl.NextTargetLine()
		Loop
		InsertConversionNote(ModConversionNoteType.ConversionNoteType.Catch_block_commented_out)
		Return MyBase.FixLine()
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0160"
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

End Class
