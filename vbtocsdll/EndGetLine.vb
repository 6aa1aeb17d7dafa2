''' <summary>
''' End Get line that closes a PropertyGetLine and writes the C# closing brace, adding a return
''' statement or a setter when needed.
''' </summary>
Public NotInheritable Class EndGetLine
	Inherits EndRoutineLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(PropertyGetLine)
		End Get
	End Property

	Public Overrides Function IsEndGetLine() As Boolean
		Return True
	End Function

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim p As PropertyGetLine
		p = CType(StartingLine, PropertyGetLine)

		' With no recorded starting line, the nearest earlier Get line, found by walking back, is
		' used instead.
		If p Is Nothing Then
			Dim l As LogicalLine
			l = PreviousLogicalLine
			Do While Not l Is Nothing AndAlso Not l.IsPropertyGetLine
				l = l.PreviousLogicalLine
			Loop

			If Not l Is Nothing AndAlso l.IsPropertyGetLine Then
				p = CType(l, PropertyGetLine)
			End If
		End If
		Dim suffix As String = ""
		' Applies when IsVS2015OrGreater and the next significant line is End Property. A
		' read-only, non-overriding, argument-free property that is assigned outside its
		' constructor (without Implements), or assigned at all (with Implements), gets "set { Name
		' = value; }" after the brace.
		If Not ModMain.CurrentProject Is Nothing AndAlso
			CurrentProject.IsVS2015OrGreater AndAlso
				Not NextSigificantLine Is Nothing AndAlso
				NextSigificantLine.IsEndPropertyLine Then

			Dim a As PropertyLine
			a = p.ContainingPropertyLine()
			If Not a Is Nothing AndAlso
				   Not a.Modifiers Is Nothing AndAlso
				   a.Modifiers.IsReadOnly AndAlso
				   Not a.Modifiers.IsOverrides AndAlso
				   a.ShouldConvertToTargetLanguage AndAlso
				   a.Arguments.ContentsCount = 0 AndAlso
				   (
					(a.AssignedToOutsideOfConstructor AndAlso
				   a.Implements.ContentsCount = 0) OrElse
				   (a.AssignedTo AndAlso a.Implements.ContentsCount > 0)) Then

				suffix = vbNewLine + "set { " & a.Name.ToTargetLanguage & " = value; }"

			End If
		End If


		Dim l2 As LogicalLine = PreviousSigificantLine

		' A preceding assignment already converted to "return ..." needs no further return, so
		' only the brace is written.
		If Not l2 Is Nothing AndAlso
			l2.IsAssignmentLine AndAlso
			CType(l2, AssignmentLine).ToTargetLanguage Like "return *" Then

			Return "}" & suffix

		End If

		' When a returnValue variable was generated, it is returned unless the last significant
		' line already returns or exits. ReturnNeeded decides any default return after that.
		If Not p Is Nothing AndAlso
			p.GenerateReturnVariable AndAlso
			p.GenerationNecessary Then

			Dim l4 As LogicalLine = PreviousSigificantLine
			If Not l4.IsReturnLine AndAlso
				Not l4.IsExitAggregateLine Then

				Return "return returnValue;" & vbNewLine & "}" & suffix
			End If

		End If
		If ReturnNeeded() Then
			Return DefaultReturnLine() + vbNewLine + "}" & suffix
		End If
		Return "}" & suffix
	End Function

End Class
