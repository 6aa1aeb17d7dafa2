''' <summary>
''' Opening line of a plain Do loop, written as a bare C# "do". Match rejects any line containing
''' While or Until, and this line emits no condition.
''' </summary>
Public NotInheritable Class DoLine
	Inherits AggregateLogicalLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then
				Return False
			End If

			If Not u.FirstLogicalToken.IsDoToken Then
				Return False
			End If

			' The whole line is searched, so While or Until anywhere after Do disqualifies it.
			If u.IndexOfFirstTokenType(GetType(WhileToken)) <> -1 OrElse
					u.IndexOfFirstTokenType(GetType(UntilToken)) <> -1 Then
				Return False
			End If

			Return True
		End Get
	End Property

	Public Overrides Function SupportsNonIndentedBlocks() As Boolean
		Return True
	End Function

	Public Overrides Function IsDoLine() As Boolean
		Return True
	End Function

	Private m_UntilCondition As LogicalTokenCollection
	Public Property UntilCondition() As LogicalTokenCollection
		Get
			Return m_UntilCondition
		End Get
		Set(ByVal Value As LogicalTokenCollection)
			m_UntilCondition = Value
		End Set
	End Property

	Protected Overrides Function Parse() As Boolean
		UntilCondition = Nothing


		Dim lt As Token = LastLogicalToken()


		If IsNothing(lt) Then
			Return False
		End If

		' When an Until token exists, the condition is every token after it through the last
		' logical token.
		Dim position As Integer = IndexOfFirstTokenType(GetType(UntilToken))
		If position <> -1 Then
			UntilCondition = New LogicalTokenCollection(Tokens, position + 1, lt.LogicalLineIndex)
		End If

		Return True

	End Function


	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "do"
	End Function

	Public Overrides Function IsExitableLine() As Boolean
		Return True

	End Function

	''' <summary>
	''' Only an Exit Do line can exit this loop; Nothing or any other exit line is refused.
	''' </summary>
	Public Overrides Function CanBeExitedBy(ByVal l As ExitAggregrateLine) As Boolean
		If l Is Nothing Then
			Return False
		ElseIf l.IsExitDoLine Then
			Return True
		Else
			Return False
		End If
	End Function


End Class
