''' <summary>
''' End Class line that closes a ClassLine; the base closure logic produces its text.
''' </summary>
Public NotInheritable Class EndClassLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub


	Public Overrides Function IsEndClassLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(ClassLine)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim  s As String = MyBase.ToTargetLanguage(qualifier)
		' The text is still returned, but inside an interface the line is also flagged dead.
		If Not ContainingInterfaceLine() Is Nothing Then
			'get rid of end interface lines
			IsDead = True
		End If

		Return s

	End Function

End Class
