''' <summary>
''' Abstract base for single logical lines such as the On Error lines, passing construction through
''' to LogicalLine.
''' </summary>
Public MustInherit Class NonAggregateLogicalLine
	Inherits LogicalLine

	Protected Sub New()
	End Sub

	Protected Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

End Class
