''' <summary>
''' Closes a StructureLine; its output comes from the closure base class.
''' </summary>
Public NotInheritable Class EndStructureLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(StructureLine)
		End Get
	End Property

End Class
