''' <summary>
''' Closes a TryLine and answers true to IsEndTryLine; its output comes from the closure base class.
''' </summary>
Public NotInheritable Class EndTryLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndTryLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(TryLine)
		End Get
	End Property

End Class
