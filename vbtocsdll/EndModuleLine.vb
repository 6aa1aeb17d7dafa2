''' <summary>
''' Closes a ModuleLine and answers true to IsEndModuleLine; its text comes from the closure base
''' class.
''' </summary>
Public NotInheritable Class EndModuleLine
	Inherits AggregateClosureLine

	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndModuleLine() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(ModuleLine)
		End Get
	End Property

End Class
