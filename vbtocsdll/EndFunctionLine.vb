Public NotInheritable Class EndFunctionLine
	Inherits EndFunctionOrSubLine


	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(FunctionLine)
		End Get
	End Property

	Public Overrides Function IsEndFunctionLine() As Boolean
		Return True
	End Function

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim f As FunctionLine
		Dim p As LogicalLine

		' With no starting line, only the brace is emitted.
		If IsNothing(StartingLine) Then
			Return "}"
		End If

		p = PreviousSigificantLine
		' An inlined error handler's lines are written in the catch block, past which the try block
		' falls through to here: no returning line is taken to stand before this one.
		If Not p Is Nothing AndAlso p.IsInInlinedErrorHandler Then p = StartingLine

		' A previous line that already converts to "return ..." needs no further return.
		If Not p Is Nothing AndAlso
					p.IsAssignmentLine AndAlso
					CType(p, AssignmentLine).ToTargetLanguage Like "return *" Then
			Return "}"
		End If

		f = CType(StartingLine, FunctionLine)

		If f.GenerateReturnVariable AndAlso f.GenerationNecessary Then

			If Not p Is Nothing Then
				If Not (p.IsAssignmentLine AndAlso
						CType(p, AssignmentLine).ToTargetLanguage Like "return *") Then
					' A generated return variable is returned unless the last line already returns
					' or exits.
					If Not p.IsReturnLine AndAlso Not p.IsExitFunctionLine Then
						Return "return returnValue;" & vbNewLine & "}"
					End If
				End If
			End If

		End If

		' Otherwise a default return is added when one is needed.
		If ReturnNeeded() Then
			Return DefaultReturnLine() + vbNewLine + "}"
		End If
		Return "}"

	End Function

End Class
