''' <summary>
''' Closes a WhileLine, using the closure base class for its output.
''' </summary>
Public NotInheritable Class EndWhileLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(WhileLine)
		End Get
	End Property

End Class
