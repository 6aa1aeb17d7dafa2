''' <summary>
''' End Enum line that closes an EnumLine and is written by the base closure logic.
''' </summary>
Public NotInheritable Class EndEnumLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub


	Public Overrides Function IsEndEnumLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(EnumLine)
		End Get
	End Property

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Matches only when the first two logical tokens are End and Enum; a line with fewer
			' than two tokens never matches.
			If u.LogicalTokenCount < 2 Then
				Return False
			ElseIf u.FirstLogicalToken().IsEndToken AndAlso u.SecondLogicalToken.IsEnumToken Then
				Return True
			Else
				Return False
			End If
		End Get

	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim s As String = MyBase.ToTargetLanguage(qualifier)

		' The text is built first; the line is then flagged dead when it sits inside an interface.
		If Not ContainingInterfaceLine() Is Nothing Then
			'get rid of end interface lines
			IsDead = True
		End If

		Return s

	End Function

End Class
